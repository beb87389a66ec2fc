Imports System.ComponentModel
Imports System.IO
Imports FenvaRio.Sage.ObjetsMetiers.Helpers
Imports FenvaRio.Sage.ObjetsMetiers.OMObjects
Imports Objets100cLib

Namespace Tables


    ''' <summary>
    ''' Read-only view of one supplier for property-grid display. Each property shows its label
    ''' through DisplayName. Values come from the wrapped IBOFournisseur3, plus a note from SQL and
    ''' an RTF memo file.
    ''' </summary>
    <TypeConverter(GetType(SerializableExpandableObjectConverter))>
    Public Class F_CompteT_Fournisseur

        ''' <summary>
        ''' The wrapped supplier object. It is set once in the constructor and never replaced. Every
        ''' display property reads live values through it, and falls back to "", 0, False, New
        ''' Date(0) or Nothing when it is Nothing.
        ''' </summary>
        Private _IBOFournisseur As Objets100cLib.IBOFournisseur3 = Nothing
        ''' <summary>
        ''' Backing slot for BT_Num. It is filled the first time BT_Num runs while the supplier has
        ''' a main bank, and nothing in this class resets it afterwards.
        ''' </summary>
        Private _BanquePrincipale As F_BanqueT = Nothing
        ''' <summary>
        ''' Backing slot for N_Devise. It is built from the wrapped object's Devise on first access
        ''' and then kept.
        ''' </summary>
        Private _P_Devise As P_Devise = Nothing
        ''' <summary>
        ''' Analytic account returned by CA_Num. It is obtained through F_CompteA.Read the first
        ''' time CompteA is set, then kept for the life of this instance.
        ''' </summary>
        Private _F_CompteA As F_CompteA = Nothing
        ''' <summary>
        ''' Separate slot for CA_NumIFRS, so the IFRS analytic lookup and the ordinary one in
        ''' _F_CompteA never overwrite each other.
        ''' </summary>
        Private _F_CompteAIFRS As F_CompteA = Nothing
        ''' <summary>
        ''' Buyer returned by CO_No. It is taken from the wrapped object's Representant through
        ''' F_Collaborateur.Read and cached here after the first non-empty lookup.
        ''' </summary>
        Private _Acheteur As F_Collaborateur = Nothing
        ''' <summary>
        ''' Holds the payer account built by CT_NumPayeur. It is a separate, uncached instance.
        ''' </summary>
        Private _CompteEncaisseur As F_CompteT_Fournisseur = Nothing
        Private _P_Cattarif As P_Cattarif = Nothing
        Private _P_Expedition As P_Expedition = Nothing
        ''' <summary>
        ''' Depot returned by DE_No, read once through F_Depot.Read and then kept.
        ''' </summary>
        Private _F_Depot As F_Depot = Nothing
        ''' <summary>
        ''' Filled by the constructor for every instance, Full or not, including payer accounts
        ''' built by CT_NumPayeur.
        ''' </summary>
        Private _Contacts As List(Of F_ContactT) = Nothing
        ''' <summary>
        ''' Supplier price per article, one entry per item of FactoryFournisseurTarif.List. It is
        ''' only created on a Full read with a wrapped object.
        ''' </summary>
        Private _Articles As List(Of OMObjects.ArticleTarifFournisseur) = Nothing
        ''' <summary>
        ''' Family tariffs of this supplier, one per item of FactoryFournisseurTarifFamille.List. It
        ''' follows the same Full-only rule as _Articles.
        ''' </summary>
        Private _TarifFamilles As List(Of OMObjects.FournisseurTarifFamille) = Nothing
        ''' <summary>
        ''' Filled with purchase documents of this supplier in the order returned by
        ''' QueryTiersOrderDate.
        ''' </summary>
        Private _DocumentsAchats As List(Of tables.F_DocEntete) = Nothing
        ''' <summary>
        ''' Lines of the documents held in _DocumentsAchats, in document order. Only lines whose
        ''' Article is set are kept.
        ''' </summary>
        Private _DocumentsAchatsLignes As List(Of tables.F_DocLigne) = Nothing
        ''' <summary>
        ''' Payment conditions, one F_ReglementT per item of FactoryTiersReglement.List. It is
        ''' created only on a Full read.
        ''' </summary>
        Private _ConditionPaiements As List(Of tables.F_ReglementT) = Nothing
        ''' <summary>
        ''' All bank accounts of the supplier, created only on a Full read. This differs from
        ''' _BanquePrincipale, which is loaded lazily whatever Full was.
        ''' </summary>
        Private _Banques As List(Of F_BanqueT) = Nothing
        ''' <summary>
        ''' Built lazily by InformationsLibres from the wrapped object's InfoLibre, then kept.
        ''' </summary>
        Private _InfoLibres As OMObjects.InfoLibres = Nothing

        ''' <summary>
        ''' Stays "" unless the SQL note query runs; the same applies to _Note_RTF with the memo
        ''' file.
        ''' </summary>
        Private _CT_Note As String = ""
        Private _Note_RTF As String = ""

        ''' <summary>
        ''' Shared by every caller and keyed by CT_Num. Entries stay until ClearCache. Most
        ''' properties read the wrapped object on each call, but the lists, CT_Note and Note_RTF are
        ''' captured once in the constructor. Clearing the cache is the only way to reload them.
        ''' </summary>
        Private Shared _Cache As New Dictionary(Of String, F_CompteT_Fournisseur)
        ''' <summary>
        ''' Empties the shared cache so the next Read of any supplier builds a new instance and
        ''' reloads the lists, the note and the RTF memo. Instances already handed out keep the data
        ''' they captured; Read simply stops returning them.
        ''' </summary>
        Public Shared Sub ClearCache()
            _Cache.Clear()
        End Sub
        ''' <summary>
        ''' The Full flag only matters on the first Read of a supplier number. Later calls return
        ''' the instance already cached under that number, whatever Full they pass. So if the first
        ''' read was not full, Banques, ConditionsPaiement, Documents, DocumentsLignes, Articles and
        ''' TarifFamilles stay Nothing until ClearCache is called.
        ''' </summary>
        Public Shared Function Read(ByRef IBOFournisseur As Objets100cLib.IBOFournisseur3, Optional ByVal Full As Boolean = False) As F_CompteT_Fournisseur
            ' A Nothing input returns Nothing and adds no cache entry, so callers must test the
            ' result before using it.
            If IBOFournisseur Is Nothing Then Return Nothing
            ' The key is the supplier number read from the object. Two different objects with the
            ' same number share one cached instance. The object passed on the first call is the
            ' one that stays wrapped, and later objects are ignored.
            If Not _Cache.ContainsKey(IBOFournisseur.CT_Num) Then
                Dim Fournisseur As New F_CompteT_Fournisseur(IBOFournisseur, Full)
                ' Stored under the new instance's CT_Num. That property reads the same wrapped
                ' object, so the key equals the one tested above. A second Add for the same number
                ' cannot happen here, because the ContainsKey test guards it.
                _Cache.Add(Fournisseur.CT_Num, Fournisseur)
            End If
            ' The entry is fetched from the dictionary in both branches, so a fresh read and a
            ' repeat read return the very same instance. For example, two calls for supplier F001
            ' return one object, whichever Full each call passed.
            Return _Cache(IBOFournisseur.CT_Num)
        End Function

        ''' <summary>
        ''' Private, so instances come only from Read or CT_NumPayeur. Read returns Nothing before
        ''' reaching here when the supplier object is Nothing. That is why the note query and the
        ''' RTF path below use _IBOFournisseur.CT_Num without a check.
        ''' </summary>
        Private Sub New(ByRef IBOFournisseur As Objets100cLib.IBOFournisseur3, Optional ByVal Full As Boolean = False)
            ' Only the reference is stored. Every scalar property later reads through it, so those
            ' values follow the live object, while the lists built below are fixed at this point.
            Me._IBOFournisseur = IBOFournisseur

            ' Created before the Nothing check, so Contacts is never Nothing; it is an empty list
            ' when there are no contacts.
            _Contacts = New List(Of F_ContactT)
            If Me._IBOFournisseur IsNot Nothing Then
                ' One F_ContactT per contact, in the order FactoryTiersContact.List yields them.
                For Each IBOTiersContact As IBOTiersContact3 In Me._IBOFournisseur.FactoryTiersContact.List
                    _Contacts.Add(New F_ContactT(IBOTiersContact))
                Next
            End If

            ' Contacts above are loaded for every instance. The lists in this block exist only
            ' when Full is true; otherwise their properties return Nothing, not empty lists.
            If Full = True Then
                _Banques = New List(Of F_BanqueT)
                ' _Banques is created before this test, so with no wrapped object a Full instance
                ' has an empty Banques list rather than Nothing.
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Each bank account becomes an F_BanqueT in list order. The main bank is also
                    ' reachable on its own through BT_Num.
                    For Each IBOTiersBanque As IBOTiersBanque3 In Me._IBOFournisseur.FactoryTiersBanque.List
                        _Banques.Add(New F_BanqueT(IBOTiersBanque))
                    Next
                End If

                _ConditionPaiements = New List(Of F_ReglementT)
                ' _ConditionPaiements follows the same rule as _Banques: it is empty, not Nothing,
                ' on a Full read without a wrapped object.
                If Me._IBOFournisseur IsNot Nothing Then
                    For Each IBOTiersReglement As IBOTiersReglement3 In Me._IBOFournisseur.FactoryTiersReglement.List
                        _ConditionPaiements.Add(New F_ReglementT(IBOTiersReglement))
                    Next
                End If

                ' The documents, lines, articles and family tariffs all sit inside this test. With
                ' no wrapped object these four lists stay Nothing even on a Full read, unlike
                ' Banques and ConditionsPaiement.
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Both document lists are created before the CIALApplication check. Without a
                    ' commercial application they end up empty rather than Nothing, while Articles
                    ' and TarifFamilles below are still loaded.
                    _DocumentsAchats = New List(Of F_DocEntete)
                    _DocumentsAchatsLignes = New List(Of F_DocLigne)
                    ' The unqualified CIALApplication and the ModuleMain.CIALApplication used on
                    ' the next line name the same member. When it is Nothing, no purchase document
                    ' is queried at all.
                    If CIALApplication IsNot Nothing Then
                        ' Each document is added once, and its lines are scanned right after it.
                        ' DocumentsLignes therefore keeps lines grouped by document, in the same
                        ' order as Documents. For example, documents A then B give A's article
                        ' lines first, then B's.
                        For Each IBODocument As IBODocumentAchat3 In ModuleMain.CIALApplication.FactoryDocumentAchat.QueryTiersOrderDate(Me._IBOFournisseur)
                            ' Documents go through F_DocEntete.Read with False, while each kept
                            ' line is built directly as a new F_DocLigne.
                            _DocumentsAchats.Add(F_DocEntete.Read(IBODocument, False))
                            For Each IBODocumentLigne As IBODocumentAchatLigne3 In IBODocument.FactoryDocumentLigne.List
                                ' Lines with no article are left out. DocumentsLignes can
                                ' therefore hold fewer lines than the documents in Documents
                                ' contain.
                                If IBODocumentLigne.Article IsNot Nothing Then
                                    ' Every kept line is built with True as the second argument.
                                    ' The effect of that flag lies inside F_DocLigne.
                                    _DocumentsAchatsLignes.Add(New F_DocLigne(IBODocumentLigne, True))
                                End If
                            Next
                        Next
                    End If

                    _Articles = New List(Of ArticleTarifFournisseur)
                    If Me._IBOFournisseur IsNot Nothing Then
                        ' One ArticleTarifFournisseur per supplier price entry, in list order.
                        For Each IBOArticleTarifFournisseur As IBOArticleTarifFournisseur3 In Me._IBOFournisseur.FactoryFournisseurTarif.List
                            _Articles.Add(New ArticleTarifFournisseur(IBOArticleTarifFournisseur))
                        Next
                    End If
                    _TarifFamilles = New List(Of FournisseurTarifFamille)
                    If Me._IBOFournisseur IsNot Nothing Then
                        ' One FournisseurTarifFamille per family tariff entry, in list order.
                        For Each IBOFamilleTarifFournisseur As IBOFamilleTarifFournisseur In Me._IBOFournisseur.FactoryFournisseurTarifFamille.List
                            _TarifFamilles.Add(New FournisseurTarifFamille(IBOFamilleTarifFournisseur))
                        Next
                    End If

                End If
            End If

            ' The note is read once here. It stays empty when either SageSQL or DossierParamCial
            ' is Nothing.
            If SageSQL IsNot Nothing And DossierParamCial IsNot Nothing Then
                ' Single quotes in the supplier number are doubled so the value stays inside the
                ' SQL string literal. For example, AB'1 is sent as 'AB''1'.
                Dim sSQL As String = String.Format("SELECT CT_Note FROM {0}F_COMPTETNOTE WHERE CT_Num ='{1}'", SageSQL.GetSchema, Replace(_IBOFournisseur.CT_Num, "'", "''"))
                ' GetValue's result is stored as is. CT_Note returns this captured text and never
                ' requeries, so a note edited in the database shows only after ClearCache and a
                ' new Read.
                _CT_Note = SageSQL.GetValue(sSQL, "", False)
            End If

            ' The outer Try covers Path.Combine, which throws when the folder or supplier number
            ' holds characters invalid in a path. The inner Try covers the file read. On either
            ' failure, Note_RTF stays "".
            Try

                ' The memo file is looked up by name only: the supplier number plus ".rtf" in
                ' MultiMediaFolder. For example, supplier F001 reads F001.rtf.
                Dim NoteRtfPath As String = Path.Combine(MultiMediaFolder, _IBOFournisseur.CT_Num & ".rtf")
                ' The existence test goes through Helpers.File.Exists, not System.IO.File. When it
                ' reports no file, the read is skipped and Note_RTF stays "".
                If Helpers.File.Exists(NoteRtfPath) Then
                    Try
                        ' The whole file is read as one string, and any RTF markup is kept as is.
                        ' A read failure is swallowed by the empty Catch just below, leaving the
                        ' previous value "".
                        _Note_RTF = System.IO.File.ReadAllText(NoteRtfPath)
                    Catch ex As Exception
                    End Try

                End If

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Nothing unless the first Read of this supplier was Full and a wrapped object existed. In
        ''' that case it is an empty list when the supplier has no article prices.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))> <DisplayName("Articles")>
        Public ReadOnly Property Articles As List(Of OMObjects.ArticleTarifFournisseur)
            Get
                Return _Articles
            End Get
        End Property

        ''' <summary>
        ''' Same availability as Articles: Nothing without a Full read, otherwise one entry per
        ''' family tariff.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))> <DisplayName("Tarifs familles")>
        Public ReadOnly Property TarifFamilles As List(Of OMObjects.FournisseurTarifFamille)
            Get
                Return _TarifFamilles
            End Get
        End Property

        ''' <summary>
        ''' Nothing without a Full read. On a Full read it is an empty list when no commercial
        ''' application was available, otherwise the documents in query order.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))> <DisplayName("Documents des achats")>
        Public ReadOnly Property Documents As List(Of tables.F_DocEntete)
            Get
                Return _DocumentsAchats
            End Get
        End Property

        ''' <summary>
        ''' Filled together with Documents. It holds only lines that carry an article, so its count
        ''' can be lower than the lines the documents contain.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))> <DisplayName("Documents des achats lignes")>
        Public ReadOnly Property DocumentsLignes As List(Of tables.F_DocLigne)
            Get
                Return _DocumentsAchatsLignes
            End Get
        End Property

        ''' <summary>
        ''' Nothing without a Full read, and empty rather than Nothing on a Full read with no
        ''' wrapped object.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))> <DisplayName("Conditions de paiement")>
        Public ReadOnly Property ConditionsPaiement As List(Of tables.F_ReglementT)
            Get
                Return _ConditionPaiements
            End Get
        End Property

        ''' <summary>
        ''' Available on every instance regardless of Full. The list content is fixed at
        ''' construction, so contacts added later appear only after ClearCache.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))> <DisplayName("Contacts")>
        Public ReadOnly Property Contacts() As List(Of F_ContactT)
            Get
                Return _Contacts
            End Get
        End Property




        ''' <summary>
        ''' Nothing without a Full read. BT_Num gives the main bank even when this list is Nothing.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))> <DisplayName("Banques")>
        Public ReadOnly Property Banques() As List(Of F_BanqueT)
            Get
                Return _Banques
            End Get
        End Property

        <TypeConverter(GetType(ExpandableObjectConverter))> <DisplayName("Informations libres")> _
        Public ReadOnly Property InformationsLibres() As InfoLibres
            Get
                ' With no wrapped object this returns Nothing rather than an empty InfoLibres, and
                ' nothing is cached.
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Built on first access and kept for the life of this instance, which is
                    ' normally the cached one.
                    If _InfoLibres Is Nothing Then
                        _InfoLibres = New InfoLibres(Me._IBOFournisseur.InfoLibre)
                    End If
                    Return _InfoLibres
                Else
                    Return Nothing
                End If
            End Get
        End Property


        ''' <summary>
        ''' Also the key Read uses in the shared cache. It is "" only when the wrapped object is
        ''' Nothing, an instance Read never creates.
        ''' </summary>
        <DisplayName("Numéro")> _
        Public ReadOnly Property CT_Num() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    Return Me._IBOFournisseur.CT_Num
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Read live from the wrapped object on each call, like the other scalar properties, so it
        ''' reflects changes made after caching.
        ''' </summary>
        <DisplayName("Intitulé")> _
        Public ReadOnly Property CT_Intitule() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    Return Me._IBOFournisseur.CT_Intitule
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns a display label in French instead of the TiersType value. Code that needs the
        ''' enumeration must read the wrapped object directly.
        ''' </summary>
        <DisplayName("Type")> _
        Public ReadOnly Property CT_Type() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Any type value outside the four handled here is shown as an empty string.
                    Select Case Me._IBOFournisseur.CT_Type
                        Case TiersType.TiersTypeClient
                            Return "Client"
                        Case TiersType.TiersTypeFournisseur
                            Return "Fournisseur"
                        Case TiersType.TiersTypeSalarie
                            Return "Salarié"
                        Case TiersType.TiersTypeAutre
                            Return "Autre"
                        Case Else
                            Return ""
                    End Select
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Compte collectif")> _
        Public ReadOnly Property CG_NumPrinc() As String
            Get
                ' AndAlso short-circuits, so CompteGPrinc is touched only when the wrapped object
                ' exists. A supplier with no main general account gives "".
                If Me._IBOFournisseur IsNot Nothing AndAlso Me._IBOFournisseur.CompteGPrinc IsNot Nothing Then
                    Return Me._IBOFournisseur.CompteGPrinc.CG_Num
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Classement")> _
        Public ReadOnly Property CT_Classement() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    Return Me._IBOFournisseur.CT_Classement
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Adresse complète")> _
        Public ReadOnly Property Adresse_Complete() As String
            Get
                ' Joins the non-empty parts in the order address, complement, region code,
                ' postcode and city, then country, one per line. For example, "1 rue X", "" , "",
                ' "75001 Paris", "France" gives three lines. If every part is empty the result is
                ' "".
                Dim _adresseComplete As String = ""

                ' Each part goes through its own property. A missing wrapped object or Adresse
                ' makes every part "", so the whole result is "".
                If CT_Adresse <> "" Then _adresseComplete = CT_Adresse
                If CT_Complement <> "" Then
                    If _adresseComplete <> "" Then _adresseComplete &= vbNewLine
                    _adresseComplete &= CT_Complement
                End If
                If CT_CodeRegion <> "" Then
                    If _adresseComplete <> "" Then _adresseComplete &= vbNewLine
                    _adresseComplete &= CT_CodeRegion
                End If
                ' CodePostalVille already merges postcode and city on one line, so they never land
                ' on separate lines here.
                If CodePostalVille <> "" Then
                    If _adresseComplete <> "" Then _adresseComplete &= vbNewLine
                    _adresseComplete &= CodePostalVille
                End If
                If CT_Pays <> "" Then
                    If _adresseComplete <> "" Then _adresseComplete &= vbNewLine
                    _adresseComplete &= CT_Pays
                End If

                Return _adresseComplete
            End Get
        End Property

        <DisplayName("Adresse")> _
        Public ReadOnly Property CT_Adresse() As String
            Get
                ' The address properties return "" both when the wrapped object is Nothing and
                ' when it has no Adresse object, so callers cannot tell the two apart.
                If Me._IBOFournisseur IsNot Nothing AndAlso Me._IBOFournisseur.Adresse IsNot Nothing Then
                    Return Me._IBOFournisseur.Adresse.Adresse
                Else
                    Return ""
                End If
            End Get
        End Property


        <DisplayName("Complément")> _
        Public ReadOnly Property CT_Complement() As String
            Get
                ' Same guard as CT_Adresse. Only the field read from Adresse differs.
                If Me._IBOFournisseur IsNot Nothing AndAlso Me._IBOFournisseur.Adresse IsNot Nothing Then
                    Return Me._IBOFournisseur.Adresse.Complement
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Code postal")> _
        Public ReadOnly Property CT_CodePostal() As String
            Get
                ' Returned untrimmed. CodePostalVille trims it before joining.
                If Me._IBOFournisseur IsNot Nothing AndAlso Me._IBOFournisseur.Adresse IsNot Nothing Then
                    Return Me._IBOFournisseur.Adresse.CodePostal
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Ville")> _
        Public ReadOnly Property CT_Ville() As String
            Get
                ' Returned untrimmed, as with CT_CodePostal.
                If Me._IBOFournisseur IsNot Nothing AndAlso Me._IBOFournisseur.Adresse IsNot Nothing Then
                    Return Me._IBOFournisseur.Adresse.Ville
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Code postal + ville")> _
        Public ReadOnly Property CodePostalVille() As String
            Get
                ' Each part is trimmed, then the whole is trimmed again, so a missing part leaves
                ' no stray space. For example, " 75001" and "Paris" give "75001 Paris"; "" and
                ' "Paris" give "Paris"; both empty give "".
                Return Trim(Trim(CT_CodePostal) & " " & Trim(CT_Ville))
            End Get
        End Property

        <DisplayName("Code Région")> _
        Public ReadOnly Property CT_CodeRegion() As String
            Get
                ' Placed between complement and postcode in Adresse_Complete.
                If Me._IBOFournisseur IsNot Nothing AndAlso Me._IBOFournisseur.Adresse IsNot Nothing Then
                    Return Me._IBOFournisseur.Adresse.CodeRegion
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Pays")> _
        Public ReadOnly Property CT_Pays() As String
            Get
                ' Used as the last line of Adresse_Complete.
                If Me._IBOFournisseur IsNot Nothing AndAlso Me._IBOFournisseur.Adresse IsNot Nothing Then
                    Return Me._IBOFournisseur.Adresse.Pays
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Raccourci")> _
        Public ReadOnly Property CT_Raccourci() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live from the wrapped object, with "" when it is Nothing.
                    Return Me._IBOFournisseur.CT_Raccourci
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Interlocuteur")> _
        Public ReadOnly Property CT_Contact() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' The text contact name stored on the supplier. This is separate from the
                    ' Contacts list built from FactoryTiersContact.
                    Return Me._IBOFournisseur.CT_Contact
                Else
                    Return ""
                End If
            End Get
        End Property

        <TypeConverter(GetType(ExpandableObjectConverter))> <DisplayName("Banque principale")> _
        Public ReadOnly Property BT_Num() As F_BanqueT
            Get
                ' Built once on first access. A later call returns the same F_BanqueT even if the
                ' supplier's main bank changes, until the cache is cleared.
                If Me._IBOFournisseur IsNot Nothing AndAlso Me._IBOFournisseur.BanquePrincipale IsNot Nothing AndAlso Me._BanquePrincipale Is Nothing Then
                    Me._BanquePrincipale = New F_BanqueT(Me._IBOFournisseur.BanquePrincipale)
                End If
                Return Me._BanquePrincipale
            End Get
        End Property

        <TypeConverter(GetType(ExpandableObjectConverter))> <DisplayName("Devise")> _
        Public ReadOnly Property [N_Devise]() As P_Devise
            Get
                ' Built once on first access and kept, like the other lazily loaded related
                ' objects.
                If Me._IBOFournisseur IsNot Nothing AndAlso Me._IBOFournisseur.Devise IsNot Nothing AndAlso Me._P_Devise Is Nothing Then
                    Me._P_Devise = New P_Devise(Me._IBOFournisseur.Devise)
                End If
                Return Me._P_Devise
            End Get
        End Property

        <DisplayName("APE")> _
        Public ReadOnly Property CT_Ape() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' The scalar identity fields below follow one pattern: a live read of the
                    ' wrapped object, or "" when there is none.
                    Return Me._IBOFournisseur.CT_Ape
                Else
                    Return ""
                End If
            End Get
        End Property


        <DisplayName("Identifiant")> _
        Public ReadOnly Property CT_Identifiant() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live on each call.
                    Return Me._IBOFournisseur.CT_Identifiant
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Siret")> _
        Public ReadOnly Property CT_Siret() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live on each call.
                    Return Me._IBOFournisseur.CT_Siret
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Statistique 01")> _
        Public ReadOnly Property CT_Statistique01() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Stat is indexed from 1. The ten statistic properties read indices 1 through
                    ' 10.
                    Return Me._IBOFournisseur.Stat(1)
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Statistique 02")> _
        Public ReadOnly Property CT_Statistique02() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Index 2 of Stat. The remaining statistic properties step the index by one up
                    ' to 10.
                    Return Me._IBOFournisseur.Stat(2)
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Statistique 03")> _
        Public ReadOnly Property CT_Statistique03() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    Return Me._IBOFournisseur.Stat(3)
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Statistique 04")> _
        Public ReadOnly Property CT_Statistique04() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    Return Me._IBOFournisseur.Stat(4)
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Statistique 05")> _
        Public ReadOnly Property CT_Statistique05() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    Return Me._IBOFournisseur.Stat(5)
                Else
                    Return ""
                End If
            End Get
        End Property
        <DisplayName("Statistique 06")> _
        Public ReadOnly Property CT_Statistique06() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    Return Me._IBOFournisseur.Stat(6)
                Else
                    Return ""
                End If
            End Get
        End Property
        <DisplayName("Statistique 07")> _
        Public ReadOnly Property CT_Statistique07() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    Return Me._IBOFournisseur.Stat(7)
                Else
                    Return ""
                End If
            End Get
        End Property
        <DisplayName("Statistique 08")> _
        Public ReadOnly Property CT_Statistique08() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    Return Me._IBOFournisseur.Stat(8)
                Else
                    Return ""
                End If
            End Get
        End Property
        <DisplayName("Statistique 09")> _
        Public ReadOnly Property CT_Statistique09() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    Return Me._IBOFournisseur.Stat(9)
                Else
                    Return ""
                End If
            End Get
        End Property
        <DisplayName("Statistique 10")> _
        Public ReadOnly Property CT_Statistique10() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    Return Me._IBOFournisseur.Stat(10)
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Commentaire")> _
        Public ReadOnly Property CT_Commentaire() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live on each call, and not cached like CT_Note.
                    Return Me._IBOFournisseur.CT_Commentaire
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Qualité")> _
        Public ReadOnly Property CT_Qualite() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live on each call.
                    Return Me._IBOFournisseur.CT_Qualite
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Encours")> _
        Public ReadOnly Property CT_Encours() As Double
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' A Double, read live, and 0 when there is no wrapped object, so a real zero
                    ' and a missing object look the same.
                    Return Me._IBOFournisseur.CT_Encours
                Else
                    Return 0
                End If
            End Get
        End Property
        <DisplayName("Langue")> _
        Public ReadOnly Property CT_Langue() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Language values other than the three handled here are shown as an empty
                    ' string.
                    Select Case Me._IBOFournisseur.CT_Langue
                        Case LangueType.LangueTypeAucune
                            Return "Aucune"
                        Case LangueType.LangueTypeLangue1
                            Return "Langue 1"
                        Case LangueType.LangueTypeLangue2
                            Return "Langue 2"
                        Case Else
                            Return ""
                    End Select
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Saut de lignes")> _
        Public ReadOnly Property CT_Saut() As Short
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Exposes the wrapped object's CT_SautLigne under the shorter name CT_Saut.
                    Return Me._IBOFournisseur.CT_SautLigne
                Else
                    Return 0
                End If
            End Get
        End Property

        <DisplayName("Lettrage automatique")> _
        Public ReadOnly Property CT_Lettrage() As Boolean
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' The Boolean flags below return False when there is no wrapped object, which
                    ' matches an unset flag.
                    Return Me._IBOFournisseur.CT_Lettrage
                Else
                    Return False
                End If
            End Get
        End Property

        <DisplayName("Validation automatique des règlements")> _
        Public ReadOnly Property CT_ValidEch() As Boolean
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live, with False when there is no wrapped object.
                    Return Me._IBOFournisseur.CT_ValidEch
                Else
                    Return False
                End If
            End Get
        End Property

        <DisplayName("Sommeil")> _
        Public ReadOnly Property CT_Sommeil() As Boolean
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live, so a supplier put to sleep after caching shows True at once.
                    Return Me._IBOFournisseur.CT_Sommeil
                Else
                    Return False
                End If
            End Get
        End Property

        <DisplayName("Hors rappel/relevé")> _
        Public ReadOnly Property CT_NotRappel() As Boolean
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live, with False when there is no wrapped object.
                    Return Me._IBOFournisseur.CT_NotRappel
                Else
                    Return False
                End If
            End Get
        End Property

        <DisplayName("Téléphone")> _
        Public ReadOnly Property CT_Telephone() As String
            Get
                ' The Telecom properties return "" both when the wrapped object is Nothing and
                ' when it has no Telecom object.
                If Me._IBOFournisseur IsNot Nothing AndAlso Me._IBOFournisseur.Telecom IsNot Nothing Then
                    Return Me._IBOFournisseur.Telecom.Telephone
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Télécopie")> _
        Public ReadOnly Property CT_Telecopie() As String
            Get
                If Me._IBOFournisseur IsNot Nothing AndAlso Me._IBOFournisseur.Telecom IsNot Nothing Then
                    ' Same guard as CT_Telephone.
                    Return Me._IBOFournisseur.Telecom.Telecopie
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("E-mail")> _
        Public ReadOnly Property CT_EMail() As String
            Get
                If Me._IBOFournisseur IsNot Nothing AndAlso Me._IBOFournisseur.Telecom IsNot Nothing Then
                    ' Same guard as CT_Telephone.
                    Return Me._IBOFournisseur.Telecom.EMail
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Site internet")> _
        Public ReadOnly Property CT_Site() As String
            Get
                If Me._IBOFournisseur IsNot Nothing AndAlso Me._IBOFournisseur.Telecom IsNot Nothing Then
                    ' Same guard as CT_Telephone.
                    Return Me._IBOFournisseur.Telecom.Site
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Numéro Coface")> _
        Public ReadOnly Property CT_Coface() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live, with "" when there is no wrapped object.
                    Return Me._IBOFournisseur.CT_Coface
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Placé sous surveillance")> _
        Public ReadOnly Property CT_Surveillance() As Boolean
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live, with False when there is no wrapped object.
                    Return Me._IBOFournisseur.CT_Surveillance
                Else
                    Return False
                End If
            End Get
        End Property

        <DisplayName("Date création société")> _
       Public ReadOnly Property CT_SvDateCreate() As Date
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' A date in 1900 or earlier is treated as unset and returned as New Date(0),
                    ' the minimum Date value. Callers should test for that value rather than
                    ' Nothing. The other date properties below follow the same rule.
                    If Me._IBOFournisseur.CT_SvDateCreate.Year > 1900 Then
                        Return Me._IBOFournisseur.CT_SvDateCreate
                    End If
                End If
                ' Reached both when there is no wrapped object and when the year is 1900 or less.
                ' For example, a stored date in year 1900 fails the test and comes back as New
                ' Date(0).
                Return New Date(0)
            End Get
        End Property

        <DisplayName("Forme juridique")> _
        Public ReadOnly Property CT_SvFormeJuri() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live, with "" when there is no wrapped object.
                    Return Me._IBOFournisseur.CT_SvFormeJuri
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Effectif")> _
        Public ReadOnly Property CT_SvEffectif() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Returned as a string, exactly as the wrapped object gives it.
                    Return Me._IBOFournisseur.CT_SvEffectif
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Chiffre d'affaire")> _
        Public ReadOnly Property CT_SvCA() As Double
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live, and 0.0 when there is no wrapped object.
                    Return Me._IBOFournisseur.CT_SvCA
                Else
                    Return 0.0#
                End If
            End Get
        End Property

        <DisplayName("Résultat Net")> _
        Public ReadOnly Property CT_SvResultat() As Double
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live, and 0.0 when there is no wrapped object.
                    Return Me._IBOFournisseur.CT_SvResultat
                Else
                    Return 0.0#
                End If
            End Get
        End Property

        <DisplayName("Incident de paiement")> _
        Public ReadOnly Property CT_SvIncident() As Short
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' A Short, with 0 when there is no wrapped object.
                    Return Me._IBOFournisseur.CT_SvIncident
                Else
                    Return 0
                End If
            End Get
        End Property

        <DisplayName("Date du dernier incident")> _
        Public ReadOnly Property CT_SvDateIncid() As Date
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Same rule as CT_SvDateCreate: only years after 1900 pass through.
                    If Me._IBOFournisseur.CT_SvDateIncid.Year > 1900 Then
                        Return Me._IBOFournisseur.CT_SvDateIncid
                    End If
                End If
                Return New Date(0)
            End Get
        End Property

        <DisplayName("Privilèges")> _
        Public ReadOnly Property CT_SvPrivil() As Short
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' A Short, with 0 when there is no wrapped object.
                    Return Me._IBOFournisseur.CT_SvPrivil
                Else
                    Return 0
                End If
            End Get
        End Property

        <DisplayName("Régularité des paiements")> _
        Public ReadOnly Property CT_SvRegul() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live, with "" when there is no wrapped object.
                    Return Me._IBOFournisseur.CT_SvRegul
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Cotation de la solvabilité")> _
        Public ReadOnly Property CT_SvCotation() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live, with "" when there is no wrapped object.
                    Return Me._IBOFournisseur.CT_SvCotation
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Date dernière mise à jour")> _
        Public ReadOnly Property CT_SvDateMaj() As Date
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Same year-after-1900 test as the other date properties.
                    If Me._IBOFournisseur.CT_SvDateMaj.Year > 1900 Then
                        Return Me._IBOFournisseur.CT_SvDateMaj
                    End If
                End If
                Return New Date(0)
            End Get
        End Property

        <DisplayName("Objet dernière mise à jour")> _
        Public ReadOnly Property CT_SvObjetMaj() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live, with "" when there is no wrapped object.
                    Return Me._IBOFournisseur.CT_SvObjetMaj
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Date bilan")> _
        Public ReadOnly Property CT_SvDateBilan() As Date
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Same year-after-1900 test as the other date properties.
                    If Me._IBOFournisseur.CT_SvDateBilan.Year > 1900 Then
                        Return Me._IBOFournisseur.CT_SvDateBilan
                    End If
                End If
                Return New Date(0)
            End Get
        End Property

        <DisplayName("Nombre de mois du bilan")> _
        Public ReadOnly Property CT_SvNbMoisBilan() As Short
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' A Short, with 0 when there is no wrapped object.
                    Return Me._IBOFournisseur.CT_SvNbMoisBilan
                Else
                    Return 0
                End If
            End Get
        End Property

        <TypeConverter(GetType(ExpandableObjectConverter))> <DisplayName("Numéro section anaytique analytique IFRS")> _
        Public ReadOnly Property CA_NumIFRS() As F_CompteA
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Goes through F_CompteA.Read, the same as CA_Num, and keeps the result after
                    ' the first non-empty lookup.
                    If Me._IBOFournisseur.CompteAIFRS IsNot Nothing AndAlso Me._F_CompteAIFRS Is Nothing Then
                        Me._F_CompteAIFRS = F_CompteA.Read(Me._IBOFournisseur.CompteAIFRS)
                    End If
                End If
                ' Returned even when there is no wrapped object. It is then whatever was cached
                ' earlier, or Nothing.
                Return Me._F_CompteAIFRS
            End Get
        End Property

        <DisplayName("Modèle règlement")>
        Public ReadOnly Property MR_No As String
            Get
                ' Returns the payment model's Intitule, a label, despite the property name. It
                ' gives "" when no payment model is set.
                If Me._IBOFournisseur IsNot Nothing AndAlso Me._IBOFournisseur.ModeleReglement IsNot Nothing Then
                    Return Me._IBOFournisseur.ModeleReglement.Intitule
                End If
                Return ""
            End Get
        End Property

        <DisplayName("Non soumis à pénalité de retard")>
        Public ReadOnly Property CT_NotPenal As String
            Get
                Return ""
            End Get
        End Property

        <TypeConverter(GetType(ExpandableObjectConverter))> <DisplayName("Acheteur")>
        Public ReadOnly Property CO_No As F_Collaborateur
            Get
                ' The buyer comes from the object's Representant. It is read through
                ' F_Collaborateur.Read once and then kept.
                If Me._IBOFournisseur IsNot Nothing AndAlso Me._IBOFournisseur.Representant IsNot Nothing AndAlso Me._Acheteur Is Nothing Then
                    Me._Acheteur = F_Collaborateur.Read(Me._IBOFournisseur.Representant)
                End If
                Return Me._Acheteur
            End Get
        End Property

        ''' <summary>
        ''' This property is declared As Date while CT_DateFermetureFin is declared As DateTime. In
        ''' Visual Basic both are the same System.DateTime type.
        ''' </summary>
        <DisplayName("Date fermeture début")>
        Public ReadOnly Property CT_DateFermeDebut As Date
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' New DateTime(0) is the same value as the New Date(0) returned by the other
                    ' date properties.
                    If Me._IBOFournisseur.CT_DateFermetureDebut.Year > 1900 Then
                        Return Me._IBOFournisseur.CT_DateFermetureDebut
                    End If
                End If
                Return New DateTime(0)
            End Get
        End Property

        <DisplayName("Date fermeture fin")>
        Public ReadOnly Property CT_DateFermetureFin As DateTime
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Same year-after-1900 test as CT_DateFermeDebut, reading the wrapped object's
                    ' CT_DateFermetureFin.
                    If Me._IBOFournisseur.CT_DateFermetureFin.Year > 1900 Then
                        Return Me._IBOFournisseur.CT_DateFermetureFin
                    End If
                End If
                Return New DateTime(0)
            End Get
        End Property

        <DisplayName("Intitulé représentant légal")>
        Public ReadOnly Property CT_RepresentINT As String
            Get
                Return ""
            End Get
        End Property

        <DisplayName("NIF représentant légal")>
        Public ReadOnly Property CT_RepresentNIF As String
            Get
                Return ""
            End Get
        End Property

        <TypeConverter(GetType(ExpandableObjectConverter))> <DisplayName("Compte encaisseur")> _
        Public ReadOnly Property CT_NumPayeur() As F_CompteT_Fournisseur
            Get
                ' ExistNumero is checked before ReadNumero so a payer number that is not a
                ' supplier gives Nothing instead of a read. The payer is built with New, not Read.
                ' It is therefore not cached, and not Full, so its Full-only lists are Nothing.
                If Me._IBOFournisseur IsNot Nothing AndAlso Me._IBOFournisseur.TiersPayeur IsNot Nothing AndAlso Me._CompteEncaisseur Is Nothing AndAlso CPTAApplication.FactoryFournisseur.ExistNumero(Me._IBOFournisseur.TiersPayeur.CT_Num) Then
                    ' Once set, the payer account is kept for the life of this instance, so a
                    ' later change of payer on the supplier is not seen. It is built through the
                    ' private constructor, so it loads contacts, the note and the RTF memo of the
                    ' payer.
                    Me._CompteEncaisseur = New F_CompteT_Fournisseur(CPTAApplication.FactoryFournisseur.ReadNumero(Me._IBOFournisseur.TiersPayeur.CT_Num))
                End If
                Return Me._CompteEncaisseur
            End Get
        End Property

        <DisplayName("Taux escompte")> _
        Public ReadOnly Property TauxEscompte() As Double
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' The rate properties below return the wrapped object's value live, or 0 when
                    ' it is Nothing.
                    Return Me._IBOFournisseur.TauxEscompte
                Else
                    Return 0
                End If
            End Get
        End Property

        <DisplayName("Taux relevé")> _
        Public ReadOnly Property TauxReleve() As Double
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live, with 0 when there is no wrapped object.
                    Return Me._IBOFournisseur.TauxReleve
                Else
                    Return 0
                End If
            End Get
        End Property

        <DisplayName("Taux remise")> _
        Public ReadOnly Property TauxRemise() As Double
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live, with 0 when there is no wrapped object.
                    Return Me._IBOFournisseur.TauxRemise
                Else
                    Return 0
                End If
            End Get
        End Property

        <DisplayName("Taux RFA")> _
        Public ReadOnly Property TauxRFA() As Double
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live, with 0 when there is no wrapped object.
                    Return Me._IBOFournisseur.TauxRFA
                Else
                    Return 0
                End If
            End Get
        End Property

        <DisplayName("Catégorie comptable")> _
          Public ReadOnly Property [N_CatCompta]() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Returns the label of the accounting category, not its number.
                    Return Me._IBOFournisseur.CategorieCompta.Intitule
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Code EDI")> _
        Public ReadOnly Property CT_EdiCode() As String
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live, with "" when there is no wrapped object.
                    Return Me._IBOFournisseur.CT_EdiCode
                Else
                    Return ""
                End If
            End Get
        End Property


        <DisplayName("Date création")> _
        Public ReadOnly Property CT_DateCreate() As Date
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Creation date of the supplier record, with the same year-after-1900 rule as
                    ' the other dates.
                    If Me._IBOFournisseur.CT_DateCreate.Year > 1900 Then
                        Return Me._IBOFournisseur.CT_DateCreate
                    End If
                End If
                Return New Date(0)
            End Get
        End Property


        <TypeConverter(GetType(ExpandableObjectConverter))> <DisplayName("Dépôt")> _
         Public ReadOnly Property DE_No() As F_Depot
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read once through F_Depot.Read and kept. Stays Nothing when the supplier has
                    ' no depot.
                    If Me._IBOFournisseur.Depot IsNot Nothing AndAlso Me._F_Depot Is Nothing Then
                        ' Goes through F_Depot.Read, so the returned object comes from that
                        ' method, not from a New here.
                        Me._F_Depot = F_Depot.Read(Me._IBOFournisseur.Depot)
                    End If

                    Return Me._F_Depot
                Else
                    ' Both branches return the stored depot. With no wrapped object nothing ever
                    ' fills it, so this gives Nothing.
                    Return Me._F_Depot
                End If
            End Get
        End Property

        <TypeConverter(GetType(ExpandableObjectConverter))> <DisplayName("Section analytique")> _
        Public ReadOnly Property CA_Num() As F_CompteA
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read once through F_CompteA.Read and kept. Stays Nothing when no analytic
                    ' account is set.
                    If Me._IBOFournisseur.CompteA IsNot Nothing AndAlso Me._F_CompteA Is Nothing Then
                        ' Goes through F_CompteA.Read, like CA_NumIFRS, but keeps its result in
                        ' _F_CompteA.
                        Me._F_CompteA = F_CompteA.Read(Me._IBOFournisseur.CompteA)
                    End If
                End If
                Return Me._F_CompteA
            End Get
        End Property

        <DisplayName("Dernière facture")> _
        Public ReadOnly Property DerniereFacture() As Date
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Date of the last invoice, with the same year-after-1900 rule.
                    If Me._IBOFournisseur.DerniereFacture.Year > 1900 Then
                        Return Me._IBOFournisseur.DerniereFacture
                    End If
                End If
                Return New Date(0)
            End Get
        End Property

        <DisplayName("Dernière règlement")> _
        Public ReadOnly Property DernierReglement() As Date
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Date of the last payment, with the same year-after-1900 rule.
                    If Me._IBOFournisseur.DernierReglement.Year > 1900 Then
                        Return Me._IBOFournisseur.DernierReglement
                    End If
                End If
                Return New Date(0)
            End Get
        End Property

        <DisplayName("Solde Comptable")> _
                Public ReadOnly Property SoldeComptable() As Double
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' The accounting balance as the wrapped object's Solde gives it, read live on
                    ' each call.
                    Return Me._IBOFournisseur.Solde
                Else
                    Return 0
                End If
            End Get
        End Property


        <DisplayName("Solde échu à 30 jours")> _
                Public ReadOnly Property SoldeEchus1() As Double
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Taken from the wrapped object's SoldeEchus1. This class does no ageing
                    ' computation of its own.
                    Return Me._IBOFournisseur.SoldeEchus1
                Else
                    Return 0
                End If
            End Get
        End Property

        <DisplayName("Solde échu à 60 jours")> _
                Public ReadOnly Property SoldeEchus2() As Double
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Taken from the wrapped object's SoldeEchus2. This class does no ageing
                    ' computation of its own.
                    Return Me._IBOFournisseur.SoldeEchus2
                Else
                    Return 0
                End If
            End Get
        End Property

        <DisplayName("Solde échu à 90 jours")> _
        Public ReadOnly Property SoldeEchus3() As Double
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Taken from the wrapped object's SoldeEchus3. This class does no ageing
                    ' computation of its own.
                    Return Me._IBOFournisseur.SoldeEchus3
                Else
                    Return 0
                End If
            End Get
        End Property

        <DisplayName("Solde non échu")> _
        Public ReadOnly Property SoldeNonEchus() As Double
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' The not-yet-due balance from the wrapped object, read live.
                    Return Me._IBOFournisseur.SoldeNonEchus
                Else
                    Return 0
                End If
            End Get
        End Property

        <DisplayName("Portefeuille règlements")> _
        Public ReadOnly Property TotalReglement() As Double
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live, with 0 when there is no wrapped object.
                    Return Me._IBOFournisseur.TotalReglement
                Else
                    Return 0
                End If
            End Get
        End Property

        <DisplayName("Portefeuille BL & FA")> _
        Public ReadOnly Property Portefeuille() As Double
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live, with 0 when there is no wrapped object.
                    Return Me._IBOFournisseur.Portefeuille
                Else
                    Return 0
                End If
            End Get
        End Property

        <DisplayName("Portefeuille BC & PL")> _
        Public ReadOnly Property PortefeuilleCommande() As Double
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live, with 0 when there is no wrapped object.
                    Return Me._IBOFournisseur.PortefeuilleCommande
                Else
                    Return 0
                End If
            End Get
        End Property

        <DisplayName("Dépassement encours")> _
        Public ReadOnly Property DepassementEncours() As Double
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live, with 0 when there is no wrapped object.
                    Return Me._IBOFournisseur.DepassementEncours
                Else
                    Return 0
                End If
            End Get
        End Property

        <DisplayName("Dépassement encours 2")> _
        Public ReadOnly Property DepassementEncours2() As Double
            Get
                If Me._IBOFournisseur IsNot Nothing Then
                    ' Read live, with 0 when there is no wrapped object.
                    Return Me._IBOFournisseur.DepassementEncours2
                Else
                    Return 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Holds the note captured at construction; it is not requeried on access.
        ''' </summary>
        <DisplayName("Bloc-Notes")> Public ReadOnly Property CT_Note As String
            Get
                ' Returns "" when SageSQL or DossierParamCial was Nothing at construction time,
                ' even if they are set later.
                Return _CT_Note
            End Get
        End Property

        ''' <summary>
        ''' Holds the raw text of the RTF file, unparsed, or "" when the file is missing or
        ''' unreadable.
        ''' </summary>
        <DisplayName("Notes RTF")> Public ReadOnly Property Note_RTF As String
            Get
                ' The content comes from the file named after the supplier number in
                ' MultiMediaFolder, read once when the instance was built.
                Return _Note_RTF
            End Get
        End Property


    End Class

End Namespace
