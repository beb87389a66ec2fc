' Wraps one customer account from the Objets100cLib object model in a read-only object whose
' DisplayName-tagged properties expose its identity, address, settings, linked records and balance
' figures. Instances come from Read, which keeps one object per account number in a shared cache
' until ClearCache empties it. The private constructor copies the account's contacts, delivery
' addresses, banks, payment terms and price lists into lists at once. It can also load sales
' documents and their lines, then reads the note from SQL and an RTF file before calling
' InitialiseSolde. InitialiseSolde computes the balances, aging buckets and last dates with SQL
' through SageSQL when both the SQL helper and the commercial settings exist; otherwise it copies
' the figures the client object already exposes. Linked objects such as the bank, currency, depot
' or payer account are built on first access and then kept.
Imports Objets100cLib
Imports FenvaRio.Sage.ObjetsMetiers.OMObjects
Imports System.ComponentModel
Imports System.IO

Namespace Tables

    <TypeConverter(GetType(SerializableExpandableObjectConverter))>
    Public Class F_CompteT_Client

        ''' <summary>
        ''' The wrapped client object. Most properties read through it and return an empty string,
        ''' zero, False or Nothing when it is Nothing.
        ''' </summary>
        Private _IBOClient As Objets100cLib.IBOClient3 = Nothing

        'F_Banque
        Private _BanquePrincipale As F_BanqueT = Nothing

        'P_Devise
        Private _P_Devise As P_Devise = Nothing

        'Section analytique
        Private _F_CompteA As F_CompteA = Nothing

        'FNumSectionAnaIFRS
        Private _F_CompteAIFRS As F_CompteA = Nothing

        ''' <summary>
        ''' Filled on the first read of CO_No and kept afterwards. The bank, currency, analytic
        ''' section, IFRS section, payer, central purchasing, tariff category and depot fields
        ''' follow the same lazy pattern in their own properties.
        ''' </summary>
        Private _Representant As F_Collaborateur = Nothing

        Private _Acheteur As F_Collaborateur = Nothing

        'FCompteTPayeur
        Private _ComptePayeur As F_CompteT_Client = Nothing

        'FCompteTNumCentrale
        Private _CentraleAchat As F_CompteT_Client = Nothing

        'F_CatTarif
        Private _P_Cattarif As P_Cattarif = Nothing

        Private _P_Expedition As P_Expedition = Nothing

        'F_Depot
        Private _F_Depot As F_Depot = Nothing

        ''' <summary>
        ''' Contacts, delivery addresses, price lists, payment terms and banks are copied once in
        ''' the constructor and never refreshed afterwards. Each list is created even when it ends
        ''' up empty.
        ''' </summary>
        Private _Contacts As List(Of F_ContactT) = Nothing

        Private _Livraisons As List(Of F_Livraison) = Nothing

        Private _TarifArticles As List(Of ClientTarifArticle) = Nothing

        Private _TarifFamilles As List(Of ClientTarifFamille) = Nothing

        'Ventes
        Private _DocumentsVentes As List(Of F_DocEntete) = Nothing

        'VentesLignes
        Private _DocumentsVentesLignes As List(Of F_DocLigne) = Nothing

        Private _ConditionPaiements As List(Of F_ReglementT) = Nothing
        Private _Banques As List(Of F_BanqueT) = Nothing

        ''' <summary>
        ''' Built on first access to InformationsLibres from the client's InfoLibre collection.
        ''' </summary>
        Private _InfoLibres As InfoLibres = Nothing

        ''' <summary>
        ''' Dates start as Nothing, which for a VB Date is the type's minimum value. They keep that
        ''' value when InitialiseSolde finds no client object.
        ''' </summary>
        Private _DerniereFacture As Date = Nothing
        Private _DernierReglement As Date = Nothing
        ''' <summary>
        ''' Balance figures are written only by InitialiseSolde, either from SQL or copied from the
        ''' client object, and stay at zero otherwise.
        ''' </summary>
        Private _SoldeComptable As Double = 0
        Private _SoldeEchus1 As Double = 0
        Private _SoldeEchus2 As Double = 0
        Private _SoldeEchus3 As Double = 0
        Private _SoldeNonEchus As Double = 0
        Private _TotalReglement As Double = 0
        Private _Portefeuille As Double = 0
        Private _PortefeuilleCommande As Double = 0
        Private _RisqueReel As Double = 0
        Private _DepassementEncours As Double = 0
        Private _DepassementEncours2 As Double = 0

        ''' <summary>
        ''' CT_Note comes from the F_COMPTETNOTE table and Note_RTF from a file named after the
        ''' account number. Both stay empty when their source is unavailable.
        ''' </summary>
        Private _CT_Note As String = ""
        Private _Note_RTF As String = ""

        ''' <summary>
        ''' One wrapper per account number, shared by every caller of Read until ClearCache runs.
        ''' Wrappers built directly by CT_NumPayeur or CT_NumCentrale are not stored here.
        ''' </summary>
        Private Shared _Cache As New Dictionary(Of String, F_CompteT_Client)

        ''' <summary>
        ''' After clearing, later Read calls rebuild their wrappers and rerun all constructor
        ''' queries. Objects already handed out keep the values they loaded.
        ''' </summary>
        Public Shared Sub ClearCache()
            _Cache.Clear()
        End Sub

        ''' <summary>
        ''' Returns the cached wrapper for the account number, or builds and caches one. LoadAllData
        ''' acts only on the first Read of a given number. A later call passing True still gets the
        ''' object built earlier, which has no sales documents if that first call passed False.
        ''' </summary>
        Public Shared Function Read(ByRef IBOClient As Objets100cLib.IBOClient3, LoadAllData As Boolean) As F_CompteT_Client
            ' A missing client object yields Nothing and leaves the cache untouched.
            If IBOClient Is Nothing Then
                Return Nothing
            End If
            ' The lookup uses the number exactly as the client object returns it. With the
            ' dictionary's default comparer, numbers differing only in letter case get separate
            ' entries.
            If Not _Cache.ContainsKey(IBOClient.CT_Num) Then
                Dim Client As New F_CompteT_Client(IBOClient, LoadAllData)
                ' The key comes from the new wrapper's CT_Num, which reads the same client object,
                ' so it matches the lookup key used on the next line.
                _Cache.Add(Client.CT_Num, Client)
            End If
            Return _Cache(IBOClient.CT_Num)
        End Function

        ' Échappe une valeur texte insérée dans une requête SQL
        Private Shared Function ValeurSQL(ByVal valeur As String) As String
            ' Nothing becomes an empty string, so callers can always format the result into a
            ' literal.
            If valeur Is Nothing Then Return ""
            ' Doubling each single quote keeps the value inside the quoted SQL literal: AB'C
            ' becomes AB''C.
            Return valeur.Replace("'", "''")
        End Function

        ''' <summary>
        ''' Private, so objects come only from Read or from the payer and central purchasing
        ''' properties. The steps run in a fixed order: child lists, optional documents, note, RTF
        ''' file, then InitialiseSolde, which needs _IBOClient already set.
        ''' </summary>
        Private Sub New(ByRef IBOClient As Objets100cLib.IBOClient3, LoadAllData As Boolean)

            ' Stored first because every later step reads this field, including InitialiseSolde
            ' and the lazy properties.
            _IBOClient = IBOClient

            'F_CompteTContact
            _Contacts = New List(Of F_ContactT)
            ' Each factory List is walked once and every item is wrapped in a new object. The
            ' lists therefore reflect the account as it was at construction time.
            If (Not _IBOClient Is Nothing) Then
                For Each _cont As Objets100cLib.IBOTiersContact3 In _IBOClient.FactoryTiersContact.List
                    _Contacts.Add(New F_ContactT(_cont))
                Next
            End If


            'F_CompteTLivraison
            _Livraisons = New List(Of F_Livraison)
            If (Not _IBOClient Is Nothing) Then
                For Each _livr As Objets100cLib.IBOClientLivraison3 In _IBOClient.FactoryClientLivraison.List
                    _Livraisons.Add(New F_Livraison(_livr))
                Next
            End If

            'F_CompteTBanque
            _Banques = New List(Of F_BanqueT)
            If (Not _IBOClient Is Nothing) Then
                For Each _b As Objets100cLib.IBOTiersBanque3 In _IBOClient.FactoryTiersBanque.List
                    _Banques.Add(New F_BanqueT(_b))
                Next
            End If

            'F_CompteTReglement
            _ConditionPaiements = New List(Of F_ReglementT)
            If (Not _IBOClient Is Nothing) Then
                For Each _reg As Objets100cLib.IBOTiersReglement3 In _IBOClient.FactoryTiersReglement.List
                    _ConditionPaiements.Add(New F_ReglementT(_reg))
                Next
            End If

            'F_TarifsArticles
            _TarifArticles = New List(Of ClientTarifArticle)
            If (Not _IBOClient Is Nothing) Then
                For Each _tarif As Objets100cLib.IBOArticleTarifClient3 In _IBOClient.FactoryClientTarif.List
                    _TarifArticles.Add(New ClientTarifArticle(_tarif))
                Next
            End If

            'F_TarifsFamilles
            _TarifFamilles = New List(Of ClientTarifFamille)
            If (Not _IBOClient Is Nothing) Then
                For Each _ft As Objets100cLib.IBOFamilleTarifClient In _IBOClient.FactoryClientTarifFamille.List
                    _TarifFamilles.Add(New ClientTarifFamille(_ft))
                Next
            End If

            'Documents
            _DocumentsVentes = New List(Of F_DocEntete)
            _DocumentsVentesLignes = New List(Of F_DocLigne)
            ' Both document lists are always created, but they stay empty unless LoadAllData is
            ' True and CIALApplication is available.
            If (Not _IBOClient Is Nothing) Then
                If LoadAllData Then
                    If (Not CIALApplication Is Nothing) Then
                        ' Documents arrive in the order QueryTiersOrderDate returns for this
                        ' client. Each header is wrapped through F_DocEntete.Read with False.
                        For Each _doc As Objets100cLib.IBODocumentVente3 In CIALApplication.FactoryDocumentVente.QueryTiersOrderDate(_IBOClient)
                            _DocumentsVentes.Add(F_DocEntete.Read(_doc, False))

                            Dim _l As Objets100cLib.IBODocumentVenteLigne3
                            For Each _l In _doc.FactoryDocumentLigne.List
                                ' Lines without an article are skipped. DocumentsLignes therefore
                                ' holds the article lines of all documents in one flat list, not
                                ' grouped by header.
                                If Not _l.Article Is Nothing Then
                                    _DocumentsVentesLignes.Add(New F_DocLigne(_l, True))
                                End If
                            Next
                        Next
                    End If
                End If
            End If


            'Note
            If ((Not SageSQL Is Nothing) And (Not DossierParamCial Is Nothing)) Then
                ' The note is read only when the SQL helper and the commercial settings are both
                ' available; otherwise CT_Note stays empty.
                ' The account number goes inside a quoted literal, hence ValeurSQL. The table name
                ' takes the schema prefix from SageSQL.GetSchema.
                Dim sSQL As String = String.Format("SELECT CT_Note FROM {0}F_COMPTETNOTE WHERE CT_Num ='{1}'", SageSQL.GetSchema(), ValeurSQL(_IBOClient.CT_Num))
                _CT_Note = SageSQL.GetValue(sSQL, "", False)
            End If

            ' The outer Try swallows any exception while building the path or testing the file. A
            ' missing or invalid folder leaves Note_RTF empty instead of failing the constructor.
            Try
                ' The file is looked up as the account number plus .rtf inside MultiMediaFolder;
                ' account C001 maps to C001.rtf there.
                Dim NoteRtfFile As String = System.IO.Path.Combine(MultiMediaFolder, _IBOClient.CT_Num & ".rtf")
                If Helpers.File.Exists(NoteRtfFile) Then
                    ' The inner Try covers the read itself, such as a locked file. The text is
                    ' stored as read, without parsing the RTF.
                    Try
                        _Note_RTF = System.IO.File.ReadAllText(NoteRtfFile)
                    Catch ex As Exception
                    End Try
                End If
            Catch ex As Exception
            End Try

            ' Runs last so the balance queries see the wrapped client. Payer and central
            ' purchasing wrappers also run it, since they use this same constructor.
            InitialiseSolde()
        End Sub

        ''' <summary>
        ''' Fills the balance and date fields. With SageSQL and DossierParamCial both present, it
        ''' computes them from the accounting and commercial tables; otherwise it copies the client
        ''' object's own figures. Without a client object it does nothing.
        ''' </summary>
        Private Sub InitialiseSolde()

            If Not _IBOClient Is Nothing Then
                ' VB's And evaluates both operands here, and the SQL branch needs both of them to
                ' be non-Nothing.
                If ((Not SageSQL Is Nothing) And (Not DossierParamCial Is Nothing)) Then


                    ' Over this account's entries dated from the start of the fiscal year up to
                    ' now, the first query sums the signed balance and four partial amounts used
                    ' for the aging buckets.
                    Dim sSQL As String = ""
                    sSQL += "SELECT "
                    ' The factor 1 - 2 * EC_Sens is +1 for sens 0 and -1 for sens 1. An entry of
                    ' 100 with sens 1 therefore counts as -100.
                    sSQL += "    SUM (EC_Montant * (1 - 2 * EC_Sens)) solde,"
                    ' cumulSens totals the unlettered amounts with EC_Sens 1; it later offsets the
                    ' overdue totals.
                    sSQL += "    SUM (CASE EC_Sens WHEN @P1 THEN CASE WHEN EC_Lettre = 0 THEN EC_Montant ELSE 0 END ELSE 0 END) cumulSens,"
                    ' echu1, echu2 and echu3 total unlettered sens-0 amounts due on or before now,
                    ' one month ago and two months ago. Each later cutoff selects a subset of the
                    ' earlier one, so echu1 >= echu2 >= echu3.
                    sSQL += "    SUM (CASE EC_Sens WHEN @P2 THEN CASE WHEN EC_Echeance <= @P3 AND EC_Lettre = 0 THEN EC_Montant ELSE 0 END ELSE 0 END) echu1,"
                    sSQL += "    SUM (CASE EC_Sens WHEN @P4 THEN CASE WHEN EC_Echeance <= @P5 AND EC_Lettre = 0 THEN EC_Montant ELSE 0 END ELSE 0 END) echu2,"
                    sSQL += "    SUM (CASE EC_Sens WHEN @P6 THEN CASE WHEN EC_Echeance <= @P7 AND EC_Lettre = 0 THEN EC_Montant ELSE 0 END ELSE 0 END) echu3"
                    sSQL += String.Format(" FROM {0}F_ECRITUREC", SageSQL.GetSchema())
                    ' The account is matched on the binary column cbCT_Num, converted from the
                    ' quoted number.
                    sSQL += " WHERE cbCT_Num = convert(varbinary(255),@P8)"
                    ' The entry date is rebuilt as JM_Date plus EC_Jour minus one day. A JM_Date
                    ' on the 1st of a month with EC_Jour 15 gives the 15th.
                    sSQL += " AND DATEADD(d,EC_Jour - 1,JM_Date) >= @P9"
                    sSQL += " AND DATEADD(d,EC_Jour - 1,JM_Date) <= @P10"
                    ' With both bounds at 2, this keeps every EC_Norme except 2. A NULL EC_Norme
                    ' fails both comparisons in SQL and is left out here, unlike the later queries
                    ' that wrap the column in ISNULL.
                    sSQL += " AND (EC_Norme < @P11 OR EC_Norme > @P12)"
                    ' Placeholders are replaced as text, not bound as parameters. @P10, @P11 and
                    ' @P12 go first because @P1 is a prefix of them; replacing @P1 earlier would
                    ' turn @P10 into 10 and @P11 into 11.
                    sSQL = sSQL.Replace("@P10", String.Format("'{0}'", Now.ToString("yyyy-MM-ddTHH:mm:ss")))
                    sSQL = sSQL.Replace("@P11", "2")
                    sSQL = sSQL.Replace("@P12", "2")
                    sSQL = sSQL.Replace("@P1", "1")
                    sSQL = sSQL.Replace("@P2", "0")
                    ' Dates are inserted quoted in the yyyy-MM-ddTHH:mm:ss form. @P3, @P5 and @P7
                    ' are the three due-date cutoffs, all taken from the current clock.
                    sSQL = sSQL.Replace("@P3", String.Format("'{0}'", Now.ToString("yyyy-MM-ddTHH:mm:ss")))
                    sSQL = sSQL.Replace("@P4", "0")
                    sSQL = sSQL.Replace("@P5", String.Format("'{0}'", Now.AddMonths(-1).ToString("yyyy-MM-ddTHH:mm:ss")))
                    sSQL = sSQL.Replace("@P6", "0")
                    sSQL = sSQL.Replace("@P7", String.Format("'{0}'", Now.AddMonths(-2).ToString("yyyy-MM-ddTHH:mm:ss")))
                    sSQL = sSQL.Replace("@P8", String.Format("'{0}'", ValeurSQL(_IBOClient.CT_Num)))
                    ' The lower entry-date bound is the fiscal year start from DossierParamCial.
                    ' The upper bound @P10 is now, so entries dated in the future are excluded.
                    sSQL = sSQL.Replace("@P9", String.Format("'{0}'", DossierParamCial.DebutExercice.ToString("yyyy-MM-ddTHH:mm:ss")))
                    Dim dataTable As DataTable = SageSQL.GetDataTable(sSQL)

                    ' With no table or no row, the balance and bucket fields keep their earlier
                    ' values, which are zero on first construction.
                    If ((Not dataTable Is Nothing) AndAlso (dataTable.Rows.Count > 0)) Then
                        ' Recuperation du solde
                        _SoldeComptable = Helpers.Data.DataRowDouble(dataTable.Rows(0), "solde", 0)

                        'Recuperation des cumuls sens
                        Dim cumulSens As Double = Helpers.Data.DataRowDouble(dataTable.Rows(0), "cumulSens", 0)

                        ' Recupération du solde échus 1
                        Dim echu1 As Double = Helpers.Data.DataRowDouble(dataTable.Rows(0), "echu1", 0)

                        ' Recupération du solde échus 2
                        Dim echu2 As Double = Helpers.Data.DataRowDouble(dataTable.Rows(0), "echu2", 0)

                        ' Recupération du solde échus 3
                        Dim echu3 As Double = Helpers.Data.DataRowDouble(dataTable.Rows(0), "echu3", 0)

                        ' Each positive total is reduced by cumulSens; a zero total stays zero.
                        ' When all three are positive the offsets cancel in the differences below,
                        ' so the subtraction only matters when a later total is zero. Example:
                        ' echu1 = 500, echu2 = 0 and cumulSens = 200 make the first bucket 300
                        ' instead of 500.
                        If (echu1 > 0) Then
                            echu1 = echu1 - cumulSens
                        End If
                        If (echu2 > 0) Then
                            echu2 = echu2 - cumulSens
                        End If
                        If (echu3 > 0) Then
                            echu3 = echu3 - cumulSens
                        End If

                        ' Affectation des montants au bon champ
                        _SoldeEchus1 = Math.Round(echu1 - echu2, 2)
                        ' Buckets are differences of the cumulative totals. Example: echu1 = 1000,
                        ' echu2 = 600, echu3 = 200 and cumulSens = 300 become 700, 300 and -100.
                        ' That gives SoldeEchus1 = 400, SoldeEchus2 = 400 and SoldeEchus3 = -100,
                        ' which is floored to 0 below.
                        _SoldeEchus2 = Math.Round(echu2 - echu3, 2)
                        ' The oldest bucket has no lower date bound: it covers everything due two
                        ' months ago or earlier.
                        _SoldeEchus3 = Math.Round(echu3, 2)

                        ' Verification des anciennes echeances
                        If _SoldeEchus1 < 0 Then _SoldeEchus1 = 0
                        ' Negative buckets are floored at zero. SoldeNonEchus, computed from the
                        ' floored values, takes up whatever was cut; in the example, a balance of
                        ' 1500 gives 1500 - 400 - 400 - 0 = 700.
                        If _SoldeEchus2 < 0 Then _SoldeEchus2 = 0
                        If _SoldeEchus3 < 0 Then _SoldeEchus3 = 0

                        ' Calcul du solde non echus
                        _SoldeNonEchus = Math.Round(_SoldeComptable - _SoldeEchus1 - _SoldeEchus2 - _SoldeEchus3, 2)
                    End If


                    ' The last invoice date is the latest entry date between DebutExercice and
                    ' FinExercice in journals with JO_Type 1, joined on the binary journal code.
                    sSQL = "SELECT MAX(DATEADD(d,EC_Jour - 1,JM_Date)) dateEc"
                    sSQL += String.Format(" FROM {0}F_ECRITUREC fEcg", SageSQL.GetSchema())
                    sSQL += String.Format(" INNER JOIN {0}F_JOURNAUX fCjr", SageSQL.GetSchema())
                    sSQL += "     ON fCjr.cbJO_Num = fEcg.cbJO_Num"
                    sSQL += " WHERE cbCT_Num = convert(varbinary(255),@P1)"
                    sSQL += " AND DATEADD(d,EC_Jour - 1,JM_Date) >= @P2"
                    sSQL += " AND DATEADD(d,EC_Jour - 1,JM_Date) <= @P3"
                    sSQL += " AND JO_Type = @P4"
                    ' ISNULL counts a missing EC_Norme as 0, so such entries are kept here;
                    ' EC_Norme 2 is still excluded.
                    sSQL += " AND (ISNULL(EC_Norme,0) < @P5 OR ISNULL(EC_Norme,0) > @P6)"
                    sSQL = sSQL.Replace("@P1", String.Format("'{0}'", ValeurSQL(_IBOClient.CT_Num)))
                    sSQL = sSQL.Replace("@P2", String.Format("'{0}'", DossierParamCial.DebutExercice.ToString("yyyy-MM-ddTHH:mm:ss")))
                    sSQL = sSQL.Replace("@P3", String.Format("'{0}'", DossierParamCial.FinExercice.ToString("yyyy-MM-ddTHH:mm:ss")))
                    sSQL = sSQL.Replace("@P4", "1")
                    sSQL = sSQL.Replace("@P5", "2")
                    sSQL = sSQL.Replace("@P6", "2")
                    _DerniereFacture = SageSQL.GetValueAsDate(sSQL, False)

                    ' Same query shape for the last payment date, restricted to journals with
                    ' JO_Type 2 and entries with EC_Sens 1.
                    sSQL = "SELECT MAX(DATEADD(d,EC_Jour - 1,JM_Date)) dateEc"
                    sSQL += String.Format(" FROM {0}F_ECRITUREC fEcg", SageSQL.GetSchema())
                    sSQL += String.Format(" INNER JOIN {0}F_JOURNAUX fCjr", SageSQL.GetSchema())
                    sSQL += "     ON fCjr.cbJO_Num = fEcg.cbJO_Num"
                    sSQL += " WHERE cbCT_Num = convert(varbinary(255),@P1)"
                    sSQL += " AND DATEADD(d,EC_Jour - 1,JM_Date) >= @P2"
                    sSQL += " AND DATEADD(d,EC_Jour - 1,JM_Date) <= @P3"
                    sSQL += " AND JO_Type = @P4"
                    sSQL += " AND EC_Sens = @P5"
                    sSQL += " AND (ISNULL(EC_Norme,0) < @P6 OR ISNULL(EC_Norme,0) > @P7)"
                    sSQL = sSQL.Replace("@P1", String.Format("'{0}'", ValeurSQL(_IBOClient.CT_Num)))
                    sSQL = sSQL.Replace("@P2", String.Format("'{0}'", DossierParamCial.DebutExercice.ToString("yyyy-MM-ddTHH:mm:ss")))
                    sSQL = sSQL.Replace("@P3", String.Format("'{0}'", DossierParamCial.FinExercice.ToString("yyyy-MM-ddTHH:mm:ss")))
                    sSQL = sSQL.Replace("@P4", "2")
                    sSQL = sSQL.Replace("@P5", "1")
                    sSQL = sSQL.Replace("@P6", "2")
                    sSQL = sSQL.Replace("@P7", "2")
                    _DernierReglement = SageSQL.GetValueAsDate(sSQL, False)


                    ' Sums RG_Montant over payments whose payer is this account and whose
                    ' RG_Compta is 0.
                    sSQL = "SELECT "
                    sSQL += " SUM (RG_Montant) MontantTTC"
                    sSQL += String.Format(" FROM {0}F_CREGLEMENT", SageSQL.GetSchema())
                    sSQL += " WHERE cbCT_NumPayeur = convert(varbinary(255),@P1) AND RG_Compta=0"
                    sSQL = sSQL.Replace("@P1", String.Format("'{0}'", ValeurSQL(_IBOClient.CT_Num)))
                    _TotalReglement = SageSQL.GetValueAsDouble(sSQL, 0, False)

                    ' Each call sums valued line amounts for one DO_Type range of this client's
                    ' documents: types 3, 4, 5 and 6 singly, and 1 to 2 for the order portfolio.
                    Dim montantTTCBL As Double = MontantTTCDocument(_IBOClient.CT_Num, 3, 3)

                    Dim montantTTCReprise As Double = MontantTTCDocument(_IBOClient.CT_Num, 4, 4)

                    Dim montantTTCAvoir As Double = MontantTTCDocument(_IBOClient.CT_Num, 5, 5)

                    Dim montantTTCFacture As Double = MontantTTCDocument(_IBOClient.CT_Num, 6, 6)

                    _PortefeuilleCommande = MontantTTCDocument(_IBOClient.CT_Num, 1, 2)

                    'Valeur non comptabilisée NON SOLDE
                    _Portefeuille = Math.Round(montantTTCBL + montantTTCFacture, 2)

                    ' Balance plus the BL and invoice portfolio, minus the RG_Compta-0 payment
                    ' total, minus credit insurance. Example: 5000 + 1200 - 700 - 1000 = 4500.
                    _RisqueReel = Math.Round(_SoldeComptable + _Portefeuille - _TotalReglement - CT_Assurance, 2)

                    ' Amount by which the accounting balance exceeds the limit CT_Encours, floored
                    ' at zero. A balance of 5000 against a limit of 8000 gives -3000, stored as 0;
                    ' a balance of 9000 gives 1000.
                    _DepassementEncours = Math.Round(_SoldeComptable - CT_Encours, 2)
                    If _DepassementEncours < 0 Then _DepassementEncours = 0
                    ' The second overrun also adds the portfolio and removes the payment total. It
                    ' is not floored, so it can be negative: 5000 - 8000 + 1200 - 700 = -2500.
                    _DepassementEncours2 = Math.Round(_SoldeComptable - CT_Encours + _Portefeuille - _TotalReglement, 2)

                Else
                    ' Fallback when SQL is unavailable: every figure is copied from the client
                    ' object's own properties.
                    _DerniereFacture = _IBOClient.DerniereFacture
                    _DernierReglement = _IBOClient.DernierReglement
                    _SoldeComptable = _IBOClient.Solde
                    _SoldeEchus1 = _IBOClient.SoldeEchus1
                    _SoldeEchus2 = _IBOClient.SoldeEchus2
                    _SoldeEchus3 = _IBOClient.SoldeEchus3
                    _SoldeNonEchus = _IBOClient.SoldeNonEchus
                    _TotalReglement = _IBOClient.TotalReglement
                    _Portefeuille = _IBOClient.Portefeuille
                    _PortefeuilleCommande = _IBOClient.PortefeuilleCommande
                    _RisqueReel = _IBOClient.RisqueReel
                    _DepassementEncours = _IBOClient.DepassementEncours
                    _DepassementEncours2 = _IBOClient.DepassementEncours2
                End If
            End If
        End Sub

        ' Méthode pour calculer le montant TTC des documents d'un client selon une plage de types
        Private Function MontantTTCDocument(ByVal CT_Num As String, ByVal DO_Type_De As Integer, ByVal Do_Type_A As Integer) As Double

            ' Requires SageSQL to be set; within this class it is called only from the SQL branch
            ' of InitialiseSolde, which checks that first. DO_Type_De and Do_Type_A are inclusive
            ' bounds, so 3 and 3 select type 3 only.
            Dim sSQL As String = "SELECT "
            sSQL += " SUM (DL_MontantTTC) MontantTTC"
            ' A line is joined to its header on both DO_Type and the binary piece number, so it
            ' counts only under the header with the same type and piece.
            sSQL += String.Format(" FROM {0}F_DOCENTETE fEnt INNER JOIN {1}F_DOCLIGNE fLig ON (fEnt.DO_Type = fLig.DO_Type AND fEnt.cbDO_Piece = fLig.cbDO_Piece)", SageSQL.GetSchema(), SageSQL.GetSchema())
            sSQL += " WHERE fEnt.cbDO_Tiers = convert(varbinary(255),@P1)"
            sSQL += " AND fEnt.DO_Type>= @P2"
            sSQL += " AND fEnt.DO_Type<= @P3"
            ' Only lines flagged DL_Valorise = 1 contribute, and the result is the sum of their
            ' DL_MontantTTC.
            sSQL += " AND fLig.DL_Valorise=1"
            sSQL = sSQL.Replace("@P1", String.Format("'{0}'", ValeurSQL(CT_Num)))
            ' The type bounds are integers inserted as text; only the account number needs quoting
            ' and escaping.
            sSQL = sSQL.Replace("@P2", CStr(DO_Type_De))
            sSQL = sSQL.Replace("@P3", CStr(Do_Type_A))

            Return SageSQL.GetValueAsDouble(sSQL, 0, False)

        End Function

        ''' <summary>
        ''' These list properties return the constructor's lists themselves, not copies. A change
        ''' made through one caller is therefore seen by every holder of the same cached wrapper.
        ''' </summary>
        <DisplayName("Tarifs articles")> _
        <TypeConverter(GetType(ExpandableObjectConverter))> _
        Public ReadOnly Property TarifArticles() As List(Of ClientTarifArticle)
            Get
                Return _TarifArticles
            End Get
        End Property

        <DisplayName("Tarifs familles")> _
        <TypeConverter(GetType(ExpandableObjectConverter))> _
        Public ReadOnly Property TarifFamilles() As List(Of ClientTarifFamille)
            Get
                Return _TarifFamilles
            End Get
        End Property

        <DisplayName("Documents des ventes")> _
        <TypeConverter(GetType(ExpandableObjectConverter))> _
        Public ReadOnly Property Documents() As List(Of F_DocEntete)
            Get
                Return _DocumentsVentes
            End Get
        End Property

        <DisplayName("Documents des ventes lignes")> _
        <TypeConverter(GetType(ExpandableObjectConverter))> _
        Public ReadOnly Property DocumentsLignes() As List(Of F_DocLigne)
            Get
                Return _DocumentsVentesLignes
            End Get
        End Property

        <DisplayName("Conditions de paiement")> _
        <TypeConverter(GetType(ExpandableObjectConverter))> _
        Public ReadOnly Property ConditionsPaiement() As List(Of F_ReglementT)
            Get
                Return _ConditionPaiements
            End Get
        End Property

        <DisplayName("Contacts")> _
        <TypeConverter(GetType(ExpandableObjectConverter))> _
        Public ReadOnly Property Contacts() As List(Of F_ContactT)
            Get
                Return _Contacts
            End Get
        End Property

        <DisplayName("Livraisons")> _
       <TypeConverter(GetType(ExpandableObjectConverter))> _
       Public ReadOnly Property Livraisons() As List(Of F_Livraison)
            Get
                Return _Livraisons
            End Get
        End Property

        <DisplayName("Banques")> _
       <TypeConverter(GetType(ExpandableObjectConverter))> _
       Public ReadOnly Property Banques() As List(Of F_BanqueT)
            Get
                Return _Banques
            End Get
        End Property

        <DisplayName("Informations libres")> _
        <TypeConverter(GetType(ExpandableObjectConverter))> _
           Public ReadOnly Property InformationsLibres() As InfoLibres
            Get
                ' The InfoLibres wrapper is built once and reused. Without a client object this
                ' returns Nothing, not an empty set.
                If Not _IBOClient Is Nothing Then
                    If _InfoLibres Is Nothing Then
                        _InfoLibres = New InfoLibres(_IBOClient.InfoLibre)
                    End If
                    Return _InfoLibres
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' The account number is also Read's cache key and the base name of the RTF note file.
        ''' </summary>
        <DisplayName("Numéro")> _
           Public ReadOnly Property CT_Num() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.CT_Num
            End Get
        End Property

        <DisplayName("Intitulé")> _
                Public ReadOnly Property CT_Intitule() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.CT_Intitule
            End Get
        End Property

        ''' <summary>
        ''' Maps the tiers type enumeration to a French label; any other value gives an empty
        ''' string.
        ''' </summary>
        <DisplayName("Type")> _
                   Public ReadOnly Property CT_Type() As String
            Get
                If Not _IBOClient Is Nothing Then
                    Select Case _IBOClient.CT_Type
                        Case Objets100cLib.TiersType.TiersTypeClient
                            Return "Client"
                        Case Objets100cLib.TiersType.TiersTypeFournisseur
                            Return "Fournisseur"
                        Case Objets100cLib.TiersType.TiersTypeSalarie
                            Return "Salarié"
                        Case Objets100cLib.TiersType.TiersTypeAutre
                            Return "Autre"
                        Case Else
                            Return ""
                    End Select
                End If
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' Returns only the number of the principal general account, or an empty string when none
        ''' is set.
        ''' </summary>
        <DisplayName("Compte collectif")> _
        Public ReadOnly Property CG_NumPrinc() As String
            Get
                If Not _IBOClient Is Nothing Then
                    If (_IBOClient.CompteGPrinc IsNot Nothing) Then
                        Return _IBOClient.CompteGPrinc.CG_Num
                    End If
                End If
                Return ""
            End Get
        End Property

        <DisplayName("Classement")> _
        Public ReadOnly Property CT_Classement() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.CT_Classement
            End Get
        End Property

        ''' <summary>
        ''' Joins the non-empty parts with CRLF in this order: address, complement, region, postal
        ''' code with city, country. Because empty parts are skipped, no blank lines appear; a
        ''' street line plus 75001 Paris gives exactly two lines.
        ''' </summary>
        <DisplayName("Adresse complète")> _
                Public ReadOnly Property Adresse_Complete() As String
            Get
                Dim result As String = ""
                If CT_Adresse <> "" Then result = CT_Adresse
                If CT_Complement <> "" Then
                    If result <> "" Then result += vbCrLf
                    result += CT_Complement
                End If
                If CT_CodeRegion <> "" Then
                    If result <> "" Then result += vbCrLf
                    result += CT_CodeRegion
                End If
                If CodePostalVille <> "" Then
                    If result <> "" Then result += vbCrLf
                    result += CodePostalVille
                End If
                If CT_Pays <> "" Then
                    If result <> "" Then result += vbCrLf
                    result += CT_Pays
                End If
                Return result
            End Get
        End Property

        <DisplayName("Adresse")> _
                Public ReadOnly Property CT_Adresse() As String
            Get
                If Not _IBOClient Is Nothing Then
                    If Not _IBOClient.Adresse Is Nothing Then
                        Return _IBOClient.Adresse.Adresse
                    End If
                End If
                Return ""
            End Get
        End Property

        <DisplayName("Complément")> _
                Public ReadOnly Property CT_Complement() As String
            Get
                If Not _IBOClient Is Nothing Then
                    If Not _IBOClient.Adresse Is Nothing Then
                        Return _IBOClient.Adresse.Complement
                    End If
                End If
                Return ""
            End Get
        End Property

        <DisplayName("Code postal")> _
                Public ReadOnly Property CT_CodePostal() As String
            Get
                If Not _IBOClient Is Nothing Then
                    If Not _IBOClient.Adresse Is Nothing Then
                        Return _IBOClient.Adresse.CodePostal
                    End If
                End If
                Return ""
            End Get
        End Property

        <DisplayName("Ville")> _
                Public ReadOnly Property CT_Ville() As String
            Get
                If Not _IBOClient Is Nothing Then
                    If Not _IBOClient.Adresse Is Nothing Then
                        Return _IBOClient.Adresse.Ville
                    End If
                End If
                Return ""
            End Get
        End Property


        <DisplayName("Code postal + ville")> _
                Public ReadOnly Property CodePostalVille() As String
            Get
                ' Each part is trimmed, then the joined text again, so a missing part leaves no
                ' stray space. An empty code with Lyon gives Lyon; an empty code and an empty city
                ' give an empty string.
                Return Trim(Trim(CT_CodePostal) & " " & Trim(CT_Ville))
            End Get
        End Property

        <DisplayName("Code Région")> _
                        Public ReadOnly Property CT_CodeRegion() As String
            Get
                If Not _IBOClient Is Nothing Then
                    If Not _IBOClient.Adresse Is Nothing Then
                        Return _IBOClient.Adresse.CodeRegion
                    End If
                End If
                Return ""
            End Get
        End Property

        <DisplayName("Pays")> _
                   Public ReadOnly Property CT_Pays() As String
            Get
                If Not _IBOClient Is Nothing Then
                    If Not _IBOClient.Adresse Is Nothing Then
                        Return _IBOClient.Adresse.Pays
                    End If
                End If
                Return ""
            End Get
        End Property

        <DisplayName("Raccourci")> _
                   Public ReadOnly Property CT_Raccourci() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.CT_Raccourci
            End Get
        End Property

        <DisplayName("Interlocuteur")> _
        Public ReadOnly Property CT_Contact() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.CT_Contact
            End Get
        End Property

        <DisplayName("Banque principale")> _
    <TypeConverter(GetType(ExpandableObjectConverter))> _
        Public ReadOnly Property BT_Num() As F_BanqueT
            Get
                ' Created once, when the client has a principal bank, and not rebuilt afterwards
                ' even if the client object's bank changes.
                If (Not _IBOClient Is Nothing) AndAlso (Not _IBOClient.BanquePrincipale Is Nothing) AndAlso (_BanquePrincipale Is Nothing) Then
                    _BanquePrincipale = New F_BanqueT(_IBOClient.BanquePrincipale)
                End If
                Return _BanquePrincipale
            End Get
        End Property

        <DisplayName("Devise")> _
        <TypeConverter(GetType(ExpandableObjectConverter))> _
        Public ReadOnly Property N_Devise() As P_Devise
            Get
                ' Same one-time lazy creation as the principal bank, here for the currency.
                If (Not _IBOClient Is Nothing) AndAlso (Not _IBOClient.Devise Is Nothing) AndAlso (_P_Devise Is Nothing) Then
                    _P_Devise = New P_Devise(_IBOClient.Devise)
                End If
                Return _P_Devise
            End Get
        End Property

        <DisplayName("APE")> _
        Public ReadOnly Property CT_Ape() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.CT_Ape
            End Get
        End Property

        <DisplayName("Identifiant")> _
        Public ReadOnly Property CT_Identifiant() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.CT_Identifiant
            End Get
        End Property

        <DisplayName("Siret")> _
        Public ReadOnly Property CT_Siret() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.CT_Siret
            End Get
        End Property

        <DisplayName("Statistique 01")> _
        Public ReadOnly Property CT_Statistique01() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                ' Statistique is indexed from 1 to 10, with one property per slot.
                Return _IBOClient.Statistique(1)
            End Get
        End Property

        <DisplayName("Statistique 02")> _
        Public ReadOnly Property CT_Statistique02() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.Statistique(2)
            End Get
        End Property

        <DisplayName("Statistique 03")> _
        Public ReadOnly Property CT_Statistique03() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.Statistique(3)
            End Get
        End Property

        <DisplayName("Statistique 04")> _
        Public ReadOnly Property CT_Statistique04() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.Statistique(4)
            End Get
        End Property

        <DisplayName("Statistique 05")> _
        Public ReadOnly Property CT_Statistique05() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.Statistique(5)
            End Get
        End Property

        <DisplayName("Statistique 06")> _
        Public ReadOnly Property CT_Statistique06() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.Statistique(6)
            End Get
        End Property

        <DisplayName("Statistique 07")> _
        Public ReadOnly Property CT_Statistique07() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.Statistique(7)
            End Get
        End Property

        <DisplayName("Statistique 08")> _
        Public ReadOnly Property CT_Statistique08() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.Statistique(8)
            End Get
        End Property

        <DisplayName("Statistique 09")> _
        Public ReadOnly Property CT_Statistique09() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.Statistique(9)
            End Get
        End Property

        <DisplayName("Statistique 10")> _
        Public ReadOnly Property CT_Statistique10() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.Statistique(10)
            End Get
        End Property


        <DisplayName("Commentaire")> _
        Public ReadOnly Property CT_Commentaire() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.CT_Commentaire
            End Get
        End Property

        <DisplayName("Qualité")> _
        Public ReadOnly Property CT_Qualite() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.CT_Qualite
            End Get
        End Property

        <DisplayName("Encours")> _
            Public ReadOnly Property CT_Encours() As Double
            Get
                If _IBOClient Is Nothing Then Return 0
                Return _IBOClient.CT_Encours
            End Get
        End Property

        <DisplayName("Assurance crédit")> _
        Public ReadOnly Property CT_Assurance() As Double
            Get
                If _IBOClient Is Nothing Then Return 0
                Return _IBOClient.CT_Assurance
            End Get
        End Property

        <DisplayName("Code risque")> _
        Public ReadOnly Property N_Risque() As String
            Get
                If Not _IBOClient Is Nothing Then
                    Return _IBOClient.CodeRisque.R_Intitule
                End If
                Return ""
            End Get
        End Property

        <DisplayName("Langue")> _
         Public ReadOnly Property CT_Langue() As String
            Get
                If Not _IBOClient Is Nothing Then
                    Select Case _IBOClient.CT_Langue
                        Case Objets100cLib.LangueType.LangueTypeAucune
                            Return "Aucune"
                        Case Objets100cLib.LangueType.LangueTypeLangue1
                            Return "Langue 1"
                        Case Objets100cLib.LangueType.LangueTypeLangue2
                            Return "Langue 2"
                        Case Else
                            Return ""
                    End Select
                End If
                Return ""
            End Get
        End Property

        <DisplayName("Saut de lignes")> _
                Public ReadOnly Property CT_Saut() As Short
            Get
                If Not _IBOClient Is Nothing Then
                    Return _IBOClient.CT_SautLigne
                End If
                Return 0
            End Get
        End Property

        <DisplayName("Lettrage automatique")> _
        Public ReadOnly Property CT_Lettrage() As Boolean
            Get
                If Not _IBOClient Is Nothing Then
                    Return _IBOClient.CT_Lettrage
                End If
                Return False
            End Get
        End Property

        <DisplayName("Validation automatique des règlements")> _
        Public ReadOnly Property CT_ValidEch() As Boolean
            Get
                If Not _IBOClient Is Nothing Then
                    Return _IBOClient.CT_ValidEch
                End If
                Return False
            End Get
        End Property

        <DisplayName("Sommeil")> _
        Public ReadOnly Property CT_Sommeil() As Boolean
            Get
                If Not _IBOClient Is Nothing Then
                    Return _IBOClient.CT_Sommeil
                End If
                Return False
            End Get
        End Property

        <DisplayName("Contrôle de l'encours")> _
       Public ReadOnly Property CT_ControlEnc() As String
            Get
                If Not _IBOClient Is Nothing Then
                    ' Maps the outstanding-control mode to a French label; any other value gives
                    ' an empty string.
                    Select Case _IBOClient.CT_ControlEnc
                        Case Objets100cLib.ClientEncoursCtrlType.ClientEncoursCtrlTypeAuto
                            Return "Contrôle automatique"
                        Case Objets100cLib.ClientEncoursCtrlType.ClientEncoursCtrlTypeCodeRisque
                            Return "Selon code rique"
                        Case Objets100cLib.ClientEncoursCtrlType.ClientEncoursCtrlTypeBloque
                            Return "Compte bloqué"
                        Case Else
                            Return ""
                    End Select
                End If
                Return ""
            End Get
        End Property

        <DisplayName("Hors rappel/relevé")> _
        Public ReadOnly Property CT_NotRappel() As Boolean
            Get
                If Not _IBOClient Is Nothing Then
                    Return _IBOClient.CT_NotRappel
                End If
                Return False
            End Get
        End Property

        <DisplayName("Téléphone")> _
            Public ReadOnly Property CT_Telephone() As String
            Get
                If Not _IBOClient Is Nothing Then
                    If Not _IBOClient.Telecom Is Nothing Then
                        Return _IBOClient.Telecom.Telephone
                    End If
                End If
                Return ""
            End Get
        End Property

        <DisplayName("Télécopie")> _
            Public ReadOnly Property CT_Telecopie() As String
            Get
                If Not _IBOClient Is Nothing Then
                    If Not _IBOClient.Telecom Is Nothing Then
                        Return _IBOClient.Telecom.Telecopie
                    End If
                End If
                Return ""
            End Get
        End Property

        <DisplayName("E-mail")> _
            Public ReadOnly Property CT_EMail() As String
            Get
                If Not _IBOClient Is Nothing Then
                    If Not _IBOClient.Telecom Is Nothing Then
                        Return _IBOClient.Telecom.EMail
                    End If
                End If
                Return ""
            End Get
        End Property

        <DisplayName("Site internet")> _
            Public ReadOnly Property CT_Site() As String
            Get
                If Not _IBOClient Is Nothing Then
                    If Not _IBOClient.Telecom Is Nothing Then
                        Return _IBOClient.Telecom.Site
                    End If
                End If
                Return ""
            End Get
        End Property

        <DisplayName("Numéro Coface")> _
            Public ReadOnly Property CT_Coface() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.CT_Coface
            End Get
        End Property

        <DisplayName("Placé sous surveillance")> _
            Public ReadOnly Property CT_Surveillance() As Boolean
            Get
                If _IBOClient Is Nothing Then Return False
                Return _IBOClient.CT_Surveillance
            End Get
        End Property

        <DisplayName("Date création société")> _
            Public ReadOnly Property CT_SvDateCreate() As Date
            Get
                If Not _IBOClient Is Nothing Then
                    ' Dates in year 1900 or earlier count as unset and come back as Nothing, the
                    ' minimum Date. The other date properties below use the same test.
                    If _IBOClient.CT_SvDateCreate.Year > 1900 Then
                        Return _IBOClient.CT_SvDateCreate
                    End If
                End If
                Return Nothing
            End Get
        End Property

        <DisplayName("Forme juridique")> _
            Public ReadOnly Property CT_SvFormeJuri() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.CT_SvFormeJuri
            End Get
        End Property

        <DisplayName("Effectif")> _
            Public ReadOnly Property CT_SvEffectif() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.CT_SvEffectif
            End Get
        End Property

        <DisplayName("Chiffre d'affaire")> _
            Public ReadOnly Property CT_SvCA() As Double
            Get
                If _IBOClient Is Nothing Then Return 0
                Return _IBOClient.CT_SvCA
            End Get
        End Property

        <DisplayName("Résultat Net")> _
            Public ReadOnly Property CT_SvResultat() As Double
            Get
                If _IBOClient Is Nothing Then Return 0
                Return _IBOClient.CT_SvResultat
            End Get
        End Property

        <DisplayName("Incident de paiement")> _
            Public ReadOnly Property CT_SvIncident() As Short
            Get
                If _IBOClient Is Nothing Then Return 0
                Return _IBOClient.CT_SvIncident
            End Get
        End Property

        <DisplayName("Date du dernier incident")> _
            Public ReadOnly Property CT_SvDateIncid() As Date
            Get
                If Not _IBOClient Is Nothing Then
                    If _IBOClient.CT_SvDateIncid.Year > 1900 Then
                        Return _IBOClient.CT_SvDateIncid
                    End If
                End If
                Return Nothing
            End Get
        End Property

        <DisplayName("Privilèges")> _
            Public ReadOnly Property CT_SvPrivil() As Short
            Get
                If _IBOClient Is Nothing Then Return 0
                Return _IBOClient.CT_SvPrivil
            End Get
        End Property

        <DisplayName("Régularité des paiements")> _
            Public ReadOnly Property CT_SvRegul() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.CT_SvRegul
            End Get
        End Property

        <DisplayName("Cotation de la solvabilité")> _
            Public ReadOnly Property CT_SvCotation() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.CT_SvCotation
            End Get
        End Property

        <DisplayName("Date dernière mise à jour")> _
            Public ReadOnly Property CT_SvDateMaj() As Date
            Get
                If Not _IBOClient Is Nothing Then
                    If _IBOClient.CT_SvDateMaj.Year > 1900 Then
                        Return _IBOClient.CT_SvDateMaj
                    End If
                End If
                Return Nothing
            End Get
        End Property

        <DisplayName("Objet dernière mise à jour")> _
            Public ReadOnly Property CT_SvObjetMaj() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.CT_SvObjetMaj
            End Get
        End Property

        <DisplayName("Date bilan")> _
            Public ReadOnly Property CT_SvDateBilan() As Date
            Get
                If Not _IBOClient Is Nothing Then
                    If _IBOClient.CT_SvDateBilan.Year > 1900 Then
                        Return _IBOClient.CT_SvDateBilan
                    End If
                End If
                Return Nothing
            End Get
        End Property

        <DisplayName("Nombre de mois du bilan")> _
            Public ReadOnly Property CT_SvNbMoisBilan() As Short
            Get
                If _IBOClient Is Nothing Then Return 0
                Return _IBOClient.CT_SvNbMoisBilan
            End Get
        End Property

        <DisplayName("Numéro section anaytique analytique IFRS")> _
        <TypeConverter(GetType(ExpandableObjectConverter))> _
        Public ReadOnly Property CA_NumIFRS() As F_CompteA
            Get
                ' The section wrapper comes from F_CompteA.Read, as in CA_Num, and is kept after
                ' the first successful read.
                If (Not _IBOClient Is Nothing) AndAlso (Not _IBOClient.CompteAIFRS Is Nothing) AndAlso (_F_CompteAIFRS Is Nothing) Then
                    'On provoque la lecture si ce n'est pas encore fait
                    _F_CompteAIFRS = F_CompteA.Read(_IBOClient.CompteAIFRS)
                End If
                Return _F_CompteAIFRS
            End Get
        End Property

        <DisplayName("Priorité livraison")> _
            Public ReadOnly Property CT_PrioriteLivr() As Short
            Get
                If Not _IBOClient Is Nothing Then
                    Return _IBOClient.CT_PrioriteLivr
                End If
                Return 0
            End Get
        End Property

        <DisplayName("Livraison partielle")> _
        Public ReadOnly Property CT_LivrPartielle() As Boolean
            Get
                If Not _IBOClient Is Nothing Then
                    Return _IBOClient.CT_LivrPartielle
                End If
                Return False
            End Get
        End Property

        <DisplayName("Modèle règlement")> _
            Public ReadOnly Property MR_No() As String
            Get
                If Not _IBOClient Is Nothing Then
                    If (_IBOClient.ModeleReglement IsNot Nothing) Then
                        Return _IBOClient.ModeleReglement.Intitule
                    End If
                End If
                Return ""
            End Get
        End Property

        <DisplayName("Non soumis à pénalité de retard")> _
        Public ReadOnly Property CT_NotPenal() As String
            Get
                ' Always returns an empty string, as do CT_RepresentINT and CT_RepresentNIF.
                Return ""
            End Get
        End Property

        <DisplayName("Représentant")> _
    <TypeConverter(GetType(ExpandableObjectConverter))> _
        Public ReadOnly Property CO_No() As F_Collaborateur
            Get
                ' Built through F_Collaborateur.Read only when the client has a representative,
                ' then reused.
                If (Not _IBOClient Is Nothing) AndAlso (Not _IBOClient.Representant Is Nothing) AndAlso (_Representant Is Nothing) Then
                    _Representant = F_Collaborateur.Read(_IBOClient.Representant)
                End If
                Return _Representant
            End Get
        End Property

        <DisplayName("Date fermeture début")> _
        Public ReadOnly Property CT_DateFermeDebut() As Date
            Get
                If Not _IBOClient Is Nothing Then
                    If _IBOClient.CT_DateFermetureDebut.Year > 1900 Then
                        Return _IBOClient.CT_DateFermetureDebut
                    End If
                End If
                Return Nothing
            End Get
        End Property

        <DisplayName("Date fermeture fin")> _
        Public ReadOnly Property CT_DateFermetureFin() As Date
            Get
                If Not _IBOClient Is Nothing Then
                    If _IBOClient.CT_DateFermetureFin.Year > 1900 Then
                        Return _IBOClient.CT_DateFermetureFin
                    End If
                End If
                Return Nothing
            End Get
        End Property

        <DisplayName("Intitulé représentant légal")> _
        Public ReadOnly Property CT_RepresentINT() As String
            Get
                Return ""
            End Get
        End Property

        <DisplayName("NIF représentant légal")> _
        Public ReadOnly Property CT_RepresentNIF() As String
            Get
                Return ""
            End Get
        End Property

        <DisplayName("Compte payeur")> _
           <TypeConverter(GetType(ExpandableObjectConverter))> _
        Public ReadOnly Property CT_NumPayeur() As F_CompteT_Client
            Get
                ' The payer is looked up by number in CPTAApplication's client factory and wrapped
                ' only when ExistNumero confirms it. Otherwise the property returns Nothing and
                ' repeats the check on every read.
                If (Not _IBOClient Is Nothing) AndAlso (Not _IBOClient.TiersPayeur Is Nothing) AndAlso (_ComptePayeur Is Nothing) AndAlso CPTAApplication.FactoryClient.ExistNumero(_IBOClient.TiersPayeur.CT_Num) Then
                    ' Built with the constructor, not through Read, so it sits outside the shared
                    ' cache. It runs its own child lists, note and balance queries, and loads no
                    ' sales documents because LoadAllData is False.
                    _ComptePayeur = New F_CompteT_Client(CPTAApplication.FactoryClient.ReadNumero(_IBOClient.TiersPayeur.CT_Num), False)
                End If
                Return _ComptePayeur
            End Get
        End Property

        <DisplayName("Catégorie tarifaire")> _
            <TypeConverter(GetType(ExpandableObjectConverter))> _
        Public ReadOnly Property N_CatTarif() As P_Cattarif
            Get
                If (Not _IBOClient Is Nothing) AndAlso (Not _IBOClient.CatTarif Is Nothing) AndAlso (_P_Cattarif Is Nothing) Then
                    ' The category wrapper comes from P_Cattarif.Read and is kept after the first
                    ' read.
                    _P_Cattarif = P_Cattarif.Read(_IBOClient.CatTarif)
                End If
                Return _P_Cattarif
            End Get
        End Property

        <DisplayName("Taux escompte")> _
        Public ReadOnly Property TauxEscompte() As Double
            Get
                If _IBOClient Is Nothing Then Return 0
                Return _IBOClient.TauxEscompte
            End Get
        End Property

        <DisplayName("Taux relevé")> _
        Public ReadOnly Property TauxReleve() As Double
            Get
                If _IBOClient Is Nothing Then Return 0
                Return _IBOClient.TauxReleve
            End Get
        End Property

        <DisplayName("Taux remise")> _
            Public ReadOnly Property TauxRemise() As Double
            Get
                If _IBOClient Is Nothing Then Return 0
                Return _IBOClient.TauxRemise
            End Get
        End Property

        <DisplayName("Taux RFA")> _
        Public ReadOnly Property TauxRFA() As Double
            Get
                If _IBOClient Is Nothing Then Return 0
                Return _IBOClient.TauxRFA
            End Get
        End Property

        <DisplayName("Catégorie comptable")> _
        Public ReadOnly Property N_CatCompta() As String
            Get
                If _IBOClient Is Nothing Then Return ""
                Return _IBOClient.CategorieCompta.Intitule
            End Get
        End Property

        <DisplayName("Un BL par FA")> _
        Public ReadOnly Property DO_BLFact() As Boolean
            Get
                If Not _IBOClient Is Nothing Then
                    Return _IBOClient.CT_BLFact
                End If
                Return False
            End Get
        End Property

        <DisplayName("Code EDI")> _
        Public ReadOnly Property CT_EdiCode() As String
            Get
                If Not _IBOClient Is Nothing Then
                    Return _IBOClient.CT_EdiCode
                End If
                Return ""
            End Get
        End Property

        <DisplayName("Date création")> _
            Public ReadOnly Property CT_DateCreate() As Date
            Get
                If Not _IBOClient Is Nothing Then
                    If _IBOClient.CT_DateCreate.Year > 1900 Then
                        Return _IBOClient.CT_DateCreate
                    End If
                End If
                Return Nothing
            End Get
        End Property

        <DisplayName("Dépôt")> _
                <TypeConverter(GetType(ExpandableObjectConverter))> _
        Public ReadOnly Property DE_No() As F_Depot
            Get
                If Not _IBOClient Is Nothing Then
                    ' Both branches return the stored depot. The wrapper is read only when the
                    ' client has a depot and none is stored yet.
                    If Not _IBOClient.Depot Is Nothing AndAlso _F_Depot Is Nothing Then
                        _F_Depot = F_Depot.Read(_IBOClient.Depot)
                    End If
                    Return _F_Depot
                End If
                Return _F_Depot
            End Get
        End Property

        <DisplayName("Section analytique")> _
                <TypeConverter(GetType(ExpandableObjectConverter))> _
        Public ReadOnly Property CA_Num() As F_CompteA
            Get
                If (Not _IBOClient Is Nothing) AndAlso (Not _IBOClient.CompteA Is Nothing) AndAlso (_F_CompteA Is Nothing) Then
                    'On provoque la lecture si ce n'est pas encore fait
                    _F_CompteA = F_CompteA.Read(_IBOClient.CompteA)
                End If
                Return _F_CompteA
            End Get
        End Property

        <DisplayName("Centrale d'achat")> _
        <TypeConverter(GetType(ExpandableObjectConverter))> _
        Public ReadOnly Property CT_NumCentrale() As F_CompteT_Client
            Get
                If Not _IBOClient Is Nothing Then
                    If Not _IBOClient.CentraleAchat Is Nothing AndAlso _CentraleAchat Is Nothing Then
                        ' Like the payer account, the central purchasing account is constructed
                        ' directly, outside Read's cache, with LoadAllData False.
                        _CentraleAchat = New F_CompteT_Client(_IBOClient.CentraleAchat, False)
                    End If
                    Return _CentraleAchat
                End If
                Return _CentraleAchat
            End Get
        End Property

        <DisplayName("Dernière facture")> _
        Public ReadOnly Property DerniereFacture() As Date
            Get
                ' Set by InitialiseSolde at construction and never recomputed on read. Refreshing
                ' it takes ClearCache followed by a new Read.
                Return _DerniereFacture
            End Get
        End Property

        <DisplayName("Dernière règlement")> _
        Public ReadOnly Property DernierReglement() As Date
            Get
                Return _DernierReglement
            End Get
        End Property

        <DisplayName("Solde Comptable")> _
        Public ReadOnly Property SoldeComptable() As Double
            Get
                Return _SoldeComptable
            End Get
        End Property

        ''' <summary>
        ''' In the SQL branch, this holds unlettered amounts due between one month ago and now,
        ''' after the cumulSens offset and the floor at zero.
        ''' </summary>
        <DisplayName("Solde échu à 30 jours")> _
        Public ReadOnly Property SoldeEchus1() As Double
            Get
                Return _SoldeEchus1
            End Get
        End Property

        ''' <summary>
        ''' In the SQL branch, this holds amounts due between two months ago and one month ago.
        ''' </summary>
        <DisplayName("Solde échu à 60 jours")> _
        Public ReadOnly Property SoldeEchus2() As Double
            Get
                Return _SoldeEchus2
            End Get
        End Property

        ''' <summary>
        ''' In the SQL branch, this holds everything due two months ago or earlier.
        ''' </summary>
        <DisplayName("Solde échu à 90 jours")> _
        Public ReadOnly Property SoldeEchus3() As Double
            Get
                Return _SoldeEchus3
            End Get
        End Property

        ''' <summary>
        ''' Balance minus the three floored buckets, so it also takes up any part cut off by the
        ''' floor.
        ''' </summary>
        <DisplayName("Solde non échu")> _
        Public ReadOnly Property SoldeNonEchus() As Double
            Get
                Return _SoldeNonEchus
            End Get
        End Property

        <DisplayName("Portefeuille règlements")> _
        Public ReadOnly Property TotalReglement() As Double
            Get
                Return _TotalReglement
            End Get
        End Property

        ''' <summary>
        ''' Sum of valued line amounts for document types 3 and 6.
        ''' </summary>
        <DisplayName("Portefeuille BL & FA")> _
        Public ReadOnly Property Portefeuille() As Double
            Get
                Return _Portefeuille
            End Get
        End Property

        ''' <summary>
        ''' Sum of valued line amounts for document types 1 and 2.
        ''' </summary>
        <DisplayName("Portefeuille BC & PL")> _
        Public ReadOnly Property PortefeuilleCommande() As Double
            Get
                Return _PortefeuilleCommande
            End Get
        End Property

        ''' <summary>
        ''' Can be negative when payments and insurance exceed the balance plus the portfolio.
        ''' </summary>
        <DisplayName("Risque réel")> _
        Public ReadOnly Property RisqueReel() As Double
            Get
                Return _RisqueReel
            End Get
        End Property

        ''' <summary>
        ''' Zero whenever the balance is within the CT_Encours limit.
        ''' </summary>
        <DisplayName("Dépassement encours")> _
        Public ReadOnly Property DepassementEncours() As Double
            Get
                Return _DepassementEncours
            End Get
        End Property

        ''' <summary>
        ''' Unlike DepassementEncours, this value is not floored and may be negative.
        ''' </summary>
        <DisplayName("Dépassement encours 2")> _
        Public ReadOnly Property DepassementEncours2() As Double
            Get
                Return _DepassementEncours2
            End Get
        End Property

        ''' <summary>
        ''' Read once from the note table by the constructor; empty when SageSQL or DossierParamCial
        ''' is missing.
        ''' </summary>
        <DisplayName("Bloc-Notes")> _
        Public ReadOnly Property CT_Note() As String
            Get
                Return _CT_Note
            End Get
        End Property

        ''' <summary>
        ''' Raw file content, RTF markup included.
        ''' </summary>
        <DisplayName("Notes RTF")> _
        Public ReadOnly Property Note_RTF() As String
            Get
                Return _Note_RTF
            End Get
        End Property

    End Class

End Namespace
