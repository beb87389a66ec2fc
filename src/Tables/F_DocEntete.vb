' Wraps one Sage Objets Métiers document header (sale, purchase or stock) as a read-only object
' whose properties expose its header fields, related accounts and valuation, and can render a
' Swiss QR bill as a PDF. Instances come only from the two shared Read functions. Both key a
' shared cache on souche title, numeric type and piece number, so callers reading the same
' document get one shared instance until ClearCache runs. Each constructor casts the document to
' the sales, purchase and stock interfaces once. Properties test those casts to pick a source or
' fall back to an empty value, and most related objects are built on first get and kept in fields.
' When ModuleMain.SageSQL is set, the constructors also read F_DOCENTETE and F_COLLABORATEUR rows;
' SwissQRBill then combines the loaded valuation, those values and the reference helpers at the
' end of the class, and may write the generated reference back into the document.
Imports System.ComponentModel
Imports Objets100cLib

Namespace Tables
    ''' <summary>
    ''' Every public member is read-only and the nested objects are exposed through expandable
    ''' converters for property-grid style display. The Sage document itself is modified only inside
    ''' SwissQRBill, when a generated payment reference is saved to a free field.
    ''' </summary>
    <TypeConverter(GetType(SerializableExpandableObjectConverter))>
    Public Class F_DocEntete
        ''' <summary>
        ''' Cache shared by both Read overloads with the same key format. A document first reached
        ''' through one of its lines and later through the document object returns the instance
        ''' built first, with only what that constructor loaded.
        ''' </summary>
        Private Shared _LoadedDocuments As Dictionary(Of String, F_DocEntete) = New Dictionary(Of String, F_DocEntete)
        ''' <summary>
        ''' Base interface. The three typed fields below are TryCast results of this same object,
        ''' each Nothing when the document does not implement that interface. Properties test the
        ''' sales cast before the purchase cast.
        ''' </summary>
        Private _IBODocument As IBODocument3
        Private _IBODocumentVente As IBODocumentVente3
        Private _IBODocumentAchat As IBODocumentAchat3
        Private _IBODocumentStock As IBODocumentStock3
        ''' <summary>
        ''' Starts as an empty list in both constructors and is filled only by ChargeLignes.
        ''' </summary>
        Private _Lignes As List(Of F_DocLigne) = Nothing
        ''' <summary>
        ''' Filled by the document constructor. The line constructor leaves it Nothing, so Medias
        ''' returns Nothing for a document cached through a line.
        ''' </summary>
        Private _Medias As List(Of F_DocEnteteMedia) = Nothing
        ''' <summary>
        ''' The fields from here to _F_CollaborateurCaissier cache related objects. A getter fills
        ''' its field the first time it finds it Nothing, so a reader that returns Nothing is simply
        ''' called again on the next get.
        ''' </summary>
        Private _Client As F_CompteT_Client = Nothing
        Private _Fournisseur As F_CompteT_Fournisseur = Nothing
        Private _ComptePayeur As F_CompteT_Client = Nothing
        Private _CompteEncaisseur As F_CompteT_Fournisseur = Nothing
        Private _F_Centrale As F_CompteT_Client = Nothing
        Private _F_Collaborateur As F_Collaborateur = Nothing
        Private _P_Devise As P_Devise = Nothing
        Private _F_Livraison As F_Livraison = Nothing
        Private _F_Depot As F_Depot = Nothing
        Private _P_Expedition As P_Expedition = Nothing
        Private _F_CompteA As F_CompteA = Nothing
        Private _F_CompteAIFRS As F_CompteA = Nothing
        Private _P_Condlivr As P_Condlivr = Nothing
        Private _P_Cattarif As P_Cattarif = Nothing
        Private _P_Unite As P_Unite = Nothing
        Private _F_ModelR As F_ModelR = Nothing
        Private _F_ContactT As F_ContactT = Nothing
        ''' <summary>
        ''' These two are set only by the SQL step of the constructors; no getter fills them later.
        ''' </summary>
        Private _F_Caisse As F_Caisse = Nothing
        Private _F_CollaborateurCaissier As F_Collaborateur = Nothing
        ''' <summary>
        ''' Built on first use by the Dossier getter and reused for the creditor address of the QR
        ''' bill.
        ''' </summary>
        Private _Dossier As OMObjects.Dossier = Nothing
        ''' <summary>
        ''' Set together by ChargeValorisation for sales and purchase documents. They stay Nothing
        ''' for stock documents or when the instance was built with IgnoreValorisation.
        ''' </summary>
        Private _Valorisation As OMObjects.DocValorisation = Nothing
        Private _Acomptes As OMObjects.Acomptes = Nothing
        Private _Echeances As OMObjects.Echeances = Nothing
        Private _ValoEscompte As OMObjects.ValoEscompte = Nothing
        Private _InfoLibres As OMObjects.InfoLibres = Nothing
        ''' <summary>
        ''' True only for a sales invoice (regular or accounting) whose provenance is a credit note
        ''' or a return; DO_TotalHT then returns the absolute total.
        ''' </summary>
        Private _InverserMontant As Boolean = False
        ''' <summary>
        ''' Values taken from the F_DOCENTETE row. They keep these defaults when there is no SQL
        ''' connection or no matching row.
        ''' </summary>
        Private _DO_PieceOrig As String = ""
        ''' <summary>
        ''' Read only by the document constructor, so an instance first cached through a line keeps
        ''' 0 here. That changes every reference built with a "+ cbMarq" option.
        ''' </summary>
        Private _cbMarq As Integer = 0
        Private _DO_FactureFrs As String = ""
        ''' <summary>
        ''' Nothing for a Date is Date.MinValue, which is what DO_DateExpedition returns when no row
        ''' supplied a date.
        ''' </summary>
        Private _DO_DateExpedition As Date = Nothing

        ''' <summary>
        ''' After this, the next Read builds a fresh instance from the Sage objects. Instances
        ''' already held by callers keep their loaded data and lazy fields.
        ''' </summary>
        Public Shared Sub ClearCache()
            _LoadedDocuments.Clear()
        End Sub

        ''' <summary>
        ''' Returns the cached header of the document that owns the line, building it through the
        ''' line constructor on first use. A Nothing line gives Nothing and leaves the cache
        ''' unchanged.
        ''' </summary>
        Public Shared Function Read(IBODocumentLigne As IBODocumentLigne3) As F_DocEntete
            If IBODocumentLigne Is Nothing Then
                Read = Nothing
            Else
                ' Example: souche "Ventes", type index 6 and piece "FA0001" give "Ventes6FA0001".
                ' Two documents with the same piece number but different types therefore get
                ' different keys.
                Dim tempKey As String = IBODocumentLigne.Document.Souche.Intitule & FenvaRio.Sage.ObjetsMetiers.Helpers.Documents.DocumentTypeOMToIndex(IBODocumentLigne.Document.DO_Type).ToString & IBODocumentLigne.Document.DO_Piece
                If _LoadedDocuments.ContainsKey(tempKey) = False Then
                    _LoadedDocuments.Add(tempKey, New F_DocEntete(IBODocumentLigne:=IBODocumentLigne))
                End If

                Read = _LoadedDocuments(tempKey)
            End If
        End Function

        ''' <summary>
        ''' IgnoreValorisation only matters when this call builds the instance. A later call with
        ''' False still returns the cached instance without valuation, so a caller that needs it
        ''' must call ChargeValorisation and ChargeLignes on the result.
        ''' </summary>
        Public Shared Function Read(IBODocument As IBODocument3, Optional IgnoreValorisation As Boolean = False) As F_DocEntete
            If IBODocument Is Nothing Then
                Read = Nothing
            Else
                ' Same key format as the line overload, so both overloads hit the same cache entry
                ' for one document.
                Dim tempKey As String = IBODocument.Souche.Intitule & FenvaRio.Sage.ObjetsMetiers.Helpers.Documents.DocumentTypeOMToIndex(IBODocument.DO_Type).ToString & IBODocument.DO_Piece
                If _LoadedDocuments.ContainsKey(tempKey) = False Then
                    ' The instance is fully built, including valuation, media and SQL extras,
                    ' before it enters the cache.
                    Dim DocEntete As F_DocEntete = New F_DocEntete(IBODocument:=IBODocument, IgnoreValorisation:=IgnoreValorisation)
                    If _LoadedDocuments.ContainsKey(tempKey) = True Then
                        _LoadedDocuments(tempKey) = DocEntete
                    Else
                        _LoadedDocuments.Add(tempKey, DocEntete)
                    End If

                End If

                ' Returns the cached entry, whether it was just added or created by an earlier
                ' call with any IgnoreValorisation value.
                Read = _LoadedDocuments(tempKey)
            End If
        End Function

        ''' <summary>
        ''' Builds a header from one of its lines. It loads the valuation but not the lines, media
        ''' list or cbMarq. The contact lookup, credit-note flag and SQL extras match the document
        ''' constructor.
        ''' </summary>
        Private Sub New(IBODocumentLigne As IBODocumentLigne3)
            _IBODocument = IBODocumentLigne.Document
            _IBODocumentVente = TryCast(_IBODocument, IBODocumentVente3)
            _IBODocumentAchat = TryCast(_IBODocument, IBODocumentAchat3)
            _IBODocumentStock = TryCast(_IBODocument, IBODocumentStock3)
            _Lignes = New List(Of F_DocLigne)
            ' ChargeValorisation reads only the typed fields, so it has to run after the three
            ' casts above.
            ChargeValorisation()
            _F_ContactT = Nothing
            If _IBODocumentVente IsNot Nothing Then
                ' Compares each client contact as Nom, one space and Prenom against DO_Contact,
                ' and the first exact, case-sensitive match wins. Example: Nom "A" and Prenom "B"
                ' match "A B" but not "B A".
                For Each ContactT As IBOTiersContact3 In _IBODocumentVente.Client.FactoryTiersContact.List
                    If ContactT.Nom & " " & ContactT.Prenom = _IBODocumentVente.DO_Contact Then
                        _F_ContactT = New F_ContactT(ContactT)
                        Exit For
                    End If
                Next

                ' With no matching contact but a non-empty DO_Contact, a contact is built from
                ' that text alone, so DO_Contact still returns an object. An empty DO_Contact
                ' leaves Nothing.
                If _F_ContactT Is Nothing = True And _IBODocumentVente.DO_Contact <> "" Then
                    _F_ContactT = New F_ContactT(_IBODocumentVente.DO_Contact)
                End If

                ' Sets the flag that makes DO_TotalHT return a positive total for sales invoices
                ' coming from a credit note or a return.
                If (_IBODocumentVente.DO_Type = DocumentType.DocumentTypeVenteFacture Or _IBODocumentVente.DO_Type = DocumentType.DocumentTypeVenteFactureCpta) AndAlso (_IBODocumentVente.DO_Provenance = DocumentProvenanceType.DocProvenanceAvoir Or _IBODocumentVente.DO_Provenance = DocumentProvenanceType.DocProvenanceRetour) Then _InverserMontant = True
            End If

            ' Same lookup against the supplier's contacts. A sales match found above is kept only
            ' if this branch is not entered.
            If _IBODocumentAchat IsNot Nothing Then
                For Each ContactT As IBOTiersContact3 In _IBODocumentAchat.Fournisseur.FactoryTiersContact.List
                    If ContactT.Nom & " " & ContactT.Prenom = _IBODocumentAchat.DO_Contact Then
                        _F_ContactT = New F_ContactT(ContactT)
                        Exit For
                    End If
                Next

                If _F_ContactT Is Nothing = True And _IBODocumentAchat.DO_Contact <> "" Then
                    _F_ContactT = New F_ContactT(_IBODocumentAchat.DO_Contact)
                End If
            End If

            ' Without an SQL connection, DO_PieceOrig, DO_FactureFrs and DO_DateExpedition keep
            ' their defaults, and CA_No and CO_NoCaissier return Nothing.
            If ModuleMain.SageSQL IsNot Nothing Then
                ' The row is chosen by piece and numeric type, the same pair used in the cache
                ' key. Single quotes are doubled so a piece such as A'1 is written as 'A''1'
                ' inside the SQL literal.
                Dim tbl As DataRow = ModuleMain.SageSQL.GetDataRow($"SELECT * FROM {ModuleMain.SageSQL.GetSchema()}F_DOCENTETE WHERE DO_Piece = '{Replace(_IBODocument.DO_Piece, "'", "''")}' AND DO_Type = {FenvaRio.Sage.ObjetsMetiers.Helpers.Documents.DocumentTypeOMToIndex(_IBODocument.DO_Type)}")
                If tbl IsNot Nothing Then
                    _DO_PieceOrig = FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowString(tbl, "DO_PieceOrig", "")
                    _DO_FactureFrs = FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowString(tbl, "DO_FactureFrs", "")
                    _DO_DateExpedition = FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowDate(tbl, "DO_DateExpedition")
                    ' A CA_No of 0, or a missing column, means no cash register is linked.
                    If FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowInt(tbl, "CA_No", 0) <> 0 Then
                        _F_Caisse = F_Caisse.Read(FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowInt(tbl, "CA_No", 0))
                    End If

                    ' The cashier is resolved by name and surname through the accounting
                    ' application, so both a non-zero CO_NoCaissier and CPTAApplication are
                    ' needed.
                    If FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowInt(tbl, "CO_NoCaissier", 0) <> 0 AndAlso ModuleMain.CPTAApplication IsNot Nothing Then
                        Dim tbl2 As DataRow = ModuleMain.SageSQL.GetDataRow($"SELECT * FROM {ModuleMain.SageSQL.GetSchema()}F_COLLABORATEUR WHERE CO_No = {FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowInt(tbl, "CO_NoCaissier", 0)}")
                        ' Set only when a collaborator with exactly that name pair exists;
                        ' otherwise the cashier stays Nothing.
                        If ModuleMain.CPTAApplication.FactoryCollaborateur.ExistNomPrenom(FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowString(tbl2, "CO_Nom", ""), FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowString(tbl2, "CO_Prenom", "")) Then _F_CollaborateurCaissier = F_Collaborateur.Read(ModuleMain.CPTAApplication.FactoryCollaborateur.ReadNomPrenom(FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowString(tbl2, "CO_Nom", ""), FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowString(tbl2, "CO_Prenom", "")))
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' With IgnoreValorisation set, Valorisation, Acomptes, Echeances and Escompte stay Nothing
        ''' and Lignes is empty. SwissQRBill reads _Valorisation.TotalTTC, so without valuation it
        ''' gives the error image.
        ''' </summary>
        Private Sub New(IBODocument As IBODocument3, Optional IgnoreValorisation As Boolean = False)
            ' The casts must come before ChargeValorisation, which reads only the typed fields.
            _IBODocument = IBODocument
            _IBODocumentVente = TryCast(_IBODocument, IBODocumentVente3)
            _IBODocumentAchat = TryCast(_IBODocument, IBODocumentAchat3)
            _IBODocumentStock = TryCast(_IBODocument, IBODocumentStock3)
            _Lignes = New List(Of F_DocLigne)
            ' Both loads are skipped together, and they can be run later on the cached instance
            ' through the public methods.
            If IgnoreValorisation = False Then
                ChargeValorisation()
                ChargeLignes()
            End If

            ' Here Medias is always a list, empty when the document has no attached media.
            _Medias = New List(Of F_DocEnteteMedia)
            If _IBODocument IsNot Nothing Then
                For Each Media As IBODocumentMedia In _IBODocument.FactoryDocumentMedia.List
                    _Medias.Add(New F_DocEnteteMedia(Media))
                Next
            End If

            ' Contact lookup and fallback identical to the line constructor: "Nom Prenom" with one
            ' space, exact match, otherwise a contact built from the DO_Contact text.
            _F_ContactT = Nothing
            If _IBODocumentVente IsNot Nothing Then
                For Each ContactT As IBOTiersContact3 In _IBODocumentVente.Client.FactoryTiersContact.List
                    If ContactT.Nom & " " & ContactT.Prenom = _IBODocumentVente.DO_Contact Then
                        _F_ContactT = New F_ContactT(ContactT)
                        Exit For
                    End If
                Next

                If _F_ContactT Is Nothing = True And _IBODocumentVente.DO_Contact <> "" Then
                    _F_ContactT = New F_ContactT(_IBODocumentVente.DO_Contact)
                End If

                ' Same credit-note and return rule as in the line constructor; DO_TotalHT depends
                ' on it.
                If (_IBODocumentVente.DO_Type = DocumentType.DocumentTypeVenteFacture Or _IBODocumentVente.DO_Type = DocumentType.DocumentTypeVenteFactureCpta) AndAlso (_IBODocumentVente.DO_Provenance = DocumentProvenanceType.DocProvenanceAvoir Or _IBODocumentVente.DO_Provenance = DocumentProvenanceType.DocProvenanceRetour) Then _InverserMontant = True
            End If

            If _IBODocumentAchat IsNot Nothing Then
                For Each ContactT As IBOTiersContact3 In _IBODocumentAchat.Fournisseur.FactoryTiersContact.List
                    If ContactT.Nom & " " & ContactT.Prenom = _IBODocumentAchat.DO_Contact Then
                        _F_ContactT = New F_ContactT(ContactT)
                        Exit For
                    End If
                Next

                If _F_ContactT Is Nothing = True And _IBODocumentAchat.DO_Contact <> "" Then
                    _F_ContactT = New F_ContactT(_IBODocumentAchat.DO_Contact)
                End If
            End If

            ' Same row as the line constructor reads, but this constructor also takes cbMarq,
            ' which GenerateReference appends for the "+ cbMarq" options.
            If ModuleMain.SageSQL IsNot Nothing Then
                Dim tbl As DataRow = ModuleMain.SageSQL.GetDataRow($"SELECT *  FROM {ModuleMain.SageSQL.GetSchema()}F_DOCENTETE WHERE DO_Piece = '{Replace(_IBODocument.DO_Piece, "'", "''")}' AND DO_Type = {FenvaRio.Sage.ObjetsMetiers.Helpers.Documents.DocumentTypeOMToIndex(_IBODocument.DO_Type)}")
                If tbl IsNot Nothing Then
                    _cbMarq = FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowInt(tbl, "cbMarq", 0)
                    _DO_PieceOrig = FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowString(tbl, "DO_PieceOrig", "")
                    _DO_FactureFrs = FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowString(tbl, "DO_FactureFrs", "")
                    _DO_DateExpedition = FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowDate(tbl, "DO_DateExpedition")
                    ' A CA_No of 0 leaves _F_Caisse Nothing.
                    If FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowInt(tbl, "CA_No", 0) <> 0 Then
                        _F_Caisse = F_Caisse.Read(FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowInt(tbl, "CA_No", 0))
                    End If

                    ' The cashier lookup by name pair needs CPTAApplication. Without it, or with
                    ' no matching collaborator, CO_NoCaissier stays Nothing.
                    If FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowInt(tbl, "CO_NoCaissier", 0) <> 0 AndAlso ModuleMain.CPTAApplication IsNot Nothing Then
                        Dim tbl2 As DataRow = ModuleMain.SageSQL.GetDataRow($"SELECT * FROM {ModuleMain.SageSQL.GetSchema()}F_COLLABORATEUR WHERE CO_No = {FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowInt(tbl, "CO_NoCaissier", 0)}")
                        If ModuleMain.CPTAApplication.FactoryCollaborateur.ExistNomPrenom(FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowString(tbl2, "CO_Nom", ""), FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowString(tbl2, "CO_Prenom", "")) Then _F_CollaborateurCaissier = F_Collaborateur.Read(ModuleMain.CPTAApplication.FactoryCollaborateur.ReadNomPrenom(FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowString(tbl2, "CO_Nom", ""), FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowString(tbl2, "CO_Prenom", "")))
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds valuation, deposits, due dates and discount from the current state of the Sage
        ''' document, replacing earlier objects. A stock document matches neither branch and its
        ''' fields keep their previous values. SwissQRBill checks _Valorisation but never calls
        ''' this, so it reflects the last call.
        ''' </summary>
        Public Sub ChargeValorisation()
            If _IBODocumentVente IsNot Nothing Then
                _Valorisation = New OMObjects.DocValorisation(_IBODocumentVente)
                _Acomptes = New OMObjects.Acomptes(_IBODocumentVente)
                _Echeances = New OMObjects.Echeances(_IBODocumentVente)
                ' The discount wrapper is built from the valuation's Escompte sub-object, not from
                ' the document.
                _ValoEscompte = New OMObjects.ValoEscompte(_IBODocumentVente.Valorisation.Escompte)
            End If

            ' Same four objects built from the purchase interface.
            If _IBODocumentAchat IsNot Nothing Then
                _Valorisation = New OMObjects.DocValorisation(_IBODocumentAchat)
                _Acomptes = New OMObjects.Acomptes(_IBODocumentAchat)
                _Echeances = New OMObjects.Echeances(_IBODocumentAchat)
                _ValoEscompte = New OMObjects.ValoEscompte(_IBODocumentAchat.Valorisation.Escompte)
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds the list in factory order, numbers the lines from 1, then drops trailing blank
        ''' lines. A document with no lines gives an empty list.
        ''' </summary>
        Public Sub ChargeLignes()
            _Lignes = New List(Of F_DocLigne)
            If _IBODocument IsNot Nothing Then
                Dim Index As Integer = 0
                For Each IBODocumentLigne As IBODocumentLigne3 In _IBODocument.FactoryDocumentLigne.List
                    ' Numbering happens before trimming, so the kept lines keep their original
                    ' positions. Example: the third line gets OrdreDeSaisie 3.
                    Index = Index + 1
                    Dim DocumentLigne As F_DocLigne = New F_DocLigne(IBODocumentLigne, True)
                    DocumentLigne.OrdreDeSaisie = Index
                    _Lignes.Add(DocumentLigne)
                Next

                ' Reversing puts the last line first, so the loop can remove blanks from the end
                ' and stop at the first line with content. Example: A, blank, B, blank, blank
                ' becomes A, blank, B, and the inner blank is kept.
                _Lignes.Reverse()
                ' The loop runs over a ToList copy because _Lignes itself is changed inside it.
                For Each DocumentLigne As F_DocLigne In _Lignes.ToList
                    ' A line counts as blank only when article reference, designation and DT_No
                    ' are all empty.
                    If DocumentLigne.ReferenceArticle = "" And DocumentLigne.DL_Design = "" And DocumentLigne.DT_No = "" Then
                        _Lignes.Remove(DocumentLigne)
                    Else
                        Exit For
                    End If
                Next

                ' Restores entry order after the trailing blanks are gone.
                _Lignes.Reverse()
            End If
        End Sub

        ''' <summary>
        ''' Returns the live list held by the cached instance. It stays empty until ChargeLignes
        ''' runs and is shared by every caller of Read.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Lignes")>
        Public ReadOnly Property Lignes As List(Of F_DocLigne)
            Get
                Lignes = _Lignes
            End Get
        End Property

        ''' <summary>
        ''' Nothing for an instance built through a line; otherwise the media list loaded at
        ''' construction.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Documents liés")>
        Public ReadOnly Property Medias As List(Of F_DocEnteteMedia)
            Get
                Medias = _Medias
            End Get
        End Property

        ''' <summary>
        ''' Built on first get from the first entry of the accounting application's dossier list. If
        ''' the document has no Stream, the field stays Nothing and the next get tries again.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Dossier")>
        Public ReadOnly Property Dossier As OMObjects.Dossier
            Get
                If _IBODocument IsNot Nothing AndAlso _Dossier Is Nothing Then
                    Dim Stream As BSCIALApplication100c = _IBODocument.Stream
                    If Stream IsNot Nothing Then _Dossier = New OMObjects.Dossier(Stream.CptaApplication.FactoryDossier.List.Item(1))
                    Dossier = _Dossier
                Else
                    Dossier = _Dossier
                End If
            End Get
        End Property

        ''' <summary>
        ''' Nothing until ChargeValorisation has run for a sales or purchase document.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Valorisation")>
        Public ReadOnly Property Valorisation As OMObjects.DocValorisation
            Get
                Valorisation = _Valorisation
            End Get
        End Property

        ''' <summary>
        ''' Set together with Valorisation by ChargeValorisation, and Nothing under the same
        ''' conditions.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Acomptes")>
        Public ReadOnly Property Acomptes As OMObjects.Acomptes
            Get
                Acomptes = _Acomptes
            End Get
        End Property

        ''' <summary>
        ''' Set together with Valorisation by ChargeValorisation, and Nothing under the same
        ''' conditions.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Echéances")>
        Public ReadOnly Property Echeances As OMObjects.Echeances
            Get
                Echeances = _Echeances
            End Get
        End Property

        ''' <summary>
        ''' Wraps the discount part of the valuation and is Nothing under the same conditions as
        ''' Valorisation.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Escompte")>
        Public ReadOnly Property Escompte As OMObjects.ValoEscompte
            Get
                Escompte = _ValoEscompte
            End Get
        End Property

        ''' <summary>
        ''' The wrapper is created once per instance. It is Nothing only when there is no document.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Informations libres")>
        Public ReadOnly Property InformationsLibres As OMObjects.InfoLibres
            Get
                If _IBODocument IsNot Nothing Then
                    If _InfoLibres Is Nothing Then _InfoLibres = New OMObjects.InfoLibres(_IBODocument.InfoLibre)
                    InformationsLibres = _InfoLibres
                Else
                    InformationsLibres = Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns a label produced by the helper from the domain enum, not the enum value.
        ''' </summary>
        <DisplayName("Domaine")>
        Public ReadOnly Property DO_Domaine As String
            Get
                If _IBODocument IsNot Nothing Then
                    DO_Domaine = FenvaRio.Sage.ObjetsMetiers.Helpers.Documents.DocumentDomaineOMToIntitule(_IBODocument.DO_Domaine)
                Else
                    DO_Domaine = ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' For sales, the provenance is passed so the label can depend on it. Purchase and stock
        ''' documents always use normal provenance.
        ''' </summary>
        <DisplayName("Type")>
        Public ReadOnly Property Type As String
            Get
                If _IBODocumentVente IsNot Nothing Then
                    Type = FenvaRio.Sage.ObjetsMetiers.Helpers.Documents.DocumentTypeOMToIntitule(_IBODocumentVente.DO_Type, _IBODocumentVente.DO_Provenance)
                ElseIf _IBODocument IsNot Nothing Then
                    Type = FenvaRio.Sage.ObjetsMetiers.Helpers.Documents.DocumentTypeOMToIntitule(_IBODocument.DO_Type, Objets100cLib.DocumentProvenanceType.DocProvenanceNormale)
                Else
                    Type = ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Uses the same index helper as the cache key and the F_DOCENTETE query, so these three
        ''' stay consistent. It is 0 without a document.
        ''' </summary>
        <DisplayName("DO Type")>
        Public ReadOnly Property DO_Type As Integer
            Get
                If _IBODocument IsNot Nothing Then
                    DO_Type = FenvaRio.Sage.ObjetsMetiers.Helpers.Documents.DocumentTypeOMToIndex(_IBODocument.DO_Type)
                Else
                    DO_Type = 0
                End If
            End Get
        End Property

        <DisplayName("Numéro")>
        Public ReadOnly Property DO_Piece As String
            Get
                If _IBODocument IsNot Nothing Then
                    DO_Piece = _IBODocument.DO_Piece
                Else
                    DO_Piece = ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Any date in year 1900 or earlier comes back as Nothing, that is Date.MinValue.
        ''' GenerateReference then formats it as "00010101".
        ''' </summary>
        <DisplayName("Date")>
        Public ReadOnly Property DO_Date As Date
            Get
                If _IBODocument IsNot Nothing Then
                    If _IBODocument.DO_Date.Year > 1900 Then
                        DO_Date = _IBODocument.DO_Date
                        Exit Property
                    End If
                End If

                ' Reached both without a document and when the year test fails.
                DO_Date = Nothing
            End Get
        End Property

        <DisplayName("Référence")>
        Public ReadOnly Property DO_Ref As String
            Get
                If _IBODocument IsNot Nothing Then
                    DO_Ref = _IBODocument.DO_Ref
                Else
                    DO_Ref = ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Filled only for sales documents, so purchases return Nothing. SwissQRBill and
        ''' GenerateReference read the client's number and address from here.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Client")>
        Public ReadOnly Property DO_Tiers As F_CompteT_Client
            Get
                If _IBODocumentVente IsNot Nothing AndAlso _Client Is Nothing Then _Client = F_CompteT_Client.Read(_IBODocumentVente.Client, False)
                DO_Tiers = _Client
            End Get
        End Property

        ''' <summary>
        ''' Filled only for purchase documents; sales return Nothing.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Fournisseur")>
        Public ReadOnly Property CT_Num_Fournisseur As F_CompteT_Fournisseur
            Get
                If _IBODocumentAchat IsNot Nothing AndAlso _Fournisseur Is Nothing Then _Fournisseur = F_CompteT_Fournisseur.Read(_IBODocumentAchat.Fournisseur, False)
                CT_Num_Fournisseur = _Fournisseur
            End Get
        End Property

        ''' <summary>
        ''' Read lazily from the document's collaborator for any document type.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Collaborateur")>
        Public ReadOnly Property CO_No As F_Collaborateur
            Get
                If _IBODocument IsNot Nothing AndAlso _F_Collaborateur Is Nothing Then _F_Collaborateur = F_Collaborateur.Read(_IBODocument.Collaborateur)
                CO_No = _F_Collaborateur
            End Get
        End Property

        ''' <summary>
        ''' Periodicity label for sales only; other documents give an empty string.
        ''' </summary>
        <DisplayName("Périodicité")>
        Public ReadOnly Property DO_Period As String
            Get
                If _IBODocumentVente IsNot Nothing Then
                    DO_Period = _IBODocumentVente.Periodicite.P_Intitule
                Else
                    DO_Period = ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Sales only. SwissQRBill takes the bill currency from its D_CodeISO when that is
        ''' non-empty.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Devise")>
        Public ReadOnly Property DO_Devise As P_Devise
            Get
                If _IBODocumentVente IsNot Nothing AndAlso _P_Devise Is Nothing Then _P_Devise = New P_Devise(_IBODocumentVente.Devise)
                DO_Devise = _P_Devise
            End Get
        End Property

        ''' <summary>
        ''' Exchange rate for sales only; other documents give 0.
        ''' </summary>
        <DisplayName("Cours")>
        Public ReadOnly Property DO_Cours As Double
            Get
                If _IBODocumentVente IsNot Nothing Then
                    DO_Cours = _IBODocumentVente.DO_Cours
                Else
                    DO_Cours = 0.0R
                End If
            End Get
        End Property

        ''' <summary>
        ''' Built from the storage depot of the document, for any type.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Dépôt")>
        Public ReadOnly Property DE_No As F_Depot
            Get
                If _IBODocument IsNot Nothing AndAlso _F_Depot Is Nothing Then _F_Depot = F_Depot.Read(_IBODocument.DepotStockage)
                DE_No = _F_Depot
            End Get
        End Property

        ''' <summary>
        ''' Delivery place for sales only; purchases and stock documents return Nothing.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Lieu de livraison")>
        Public ReadOnly Property LI_No As F_Livraison
            Get
                If _IBODocumentVente IsNot Nothing AndAlso _F_Livraison Is Nothing Then _F_Livraison = New F_Livraison(_IBODocumentVente.LieuLivraison)
                LI_No = _F_Livraison
            End Get
        End Property

        ''' <summary>
        ''' The payer is cast to the client interface before it is read. SwissQRBill calls this
        ''' getter to fill _ComptePayeur before reading that field directly.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Tiers payeur")>
        Public ReadOnly Property CT_NumPayeur As F_CompteT_Client
            Get
                If _IBODocumentVente IsNot Nothing AndAlso _ComptePayeur Is Nothing Then _ComptePayeur = F_CompteT_Client.Read(CType(_IBODocumentVente.TiersPayeur, IBOClient3), False)
                CT_NumPayeur = _ComptePayeur
            End Get
        End Property

        ''' <summary>
        ''' Purchase counterpart of the payer: the supplier-side TiersPayeur, cast to the supplier
        ''' interface.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Tiers encaisseur")>
        Public ReadOnly Property CT_NumEncaisseur As F_CompteT_Fournisseur
            Get
                If _IBODocumentAchat IsNot Nothing AndAlso _CompteEncaisseur Is Nothing Then _CompteEncaisseur = F_CompteT_Fournisseur.Read(CType(_IBODocumentAchat.TiersPayeur, IBOFournisseur3), False)
                CT_NumEncaisseur = _CompteEncaisseur
            End Get
        End Property

        ''' <summary>
        ''' Sales are tried first. The purchase line only runs while the field is still Nothing.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Mode d'expédition")>
        Public ReadOnly Property DO_Expedit As P_Expedition
            Get
                If _IBODocumentVente IsNot Nothing AndAlso _P_Expedition Is Nothing Then _P_Expedition = New P_Expedition(_IBODocumentVente.Expedition)
                If _IBODocumentAchat IsNot Nothing AndAlso _P_Expedition Is Nothing Then _P_Expedition = New P_Expedition(_IBODocumentAchat.Expedition)
                DO_Expedit = _P_Expedition
            End Get
        End Property

        ''' <summary>
        ''' Copy count and one-delivery-note-per-invoice flag exist only on sales documents; others
        ''' give 0 or False.
        ''' </summary>
        <DisplayName("Nb de copies FA")>
        Public ReadOnly Property DO_NbFacture As Integer
            Get
                If _IBODocumentVente IsNot Nothing Then
                    DO_NbFacture = _IBODocumentVente.DO_NbFacture
                Else
                    DO_NbFacture = 0
                End If
            End Get
        End Property

        <DisplayName("Un BL par FA")>
        Public ReadOnly Property DO_BLFact As Boolean
            Get
                If _IBODocumentVente IsNot Nothing Then
                    DO_BLFact = _IBODocumentVente.DO_BLFact
                Else
                    DO_BLFact = False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Sales value first, then purchase, otherwise 0.
        ''' </summary>
        <DisplayName("Taux d'escompte")>
        Public ReadOnly Property DO_TxEscompte As Double
            Get
                If _IBODocumentVente IsNot Nothing Then
                    DO_TxEscompte = _IBODocumentVente.DO_TxEscompte
                ElseIf _IBODocumentAchat IsNot Nothing Then
                    DO_TxEscompte = _IBODocumentAchat.DO_TxEscompte
                Else
                    DO_TxEscompte = 0.0R
                End If
            End Get
        End Property

        <DisplayName("Reliquat")>
        Public ReadOnly Property DO_Reliquat As Boolean
            Get
                If _IBODocumentVente IsNot Nothing Then
                    DO_Reliquat = _IBODocumentVente.DO_Reliquat
                ElseIf _IBODocumentAchat IsNot Nothing Then
                    DO_Reliquat = _IBODocumentAchat.DO_Reliquat
                Else
                    DO_Reliquat = False
                End If
            End Get
        End Property

        <DisplayName("Imprimmer")>
        Public ReadOnly Property DO_Imprim As Boolean
            Get
                If _IBODocument IsNot Nothing Then
                    DO_Imprim = _IBODocument.DO_Imprim
                Else
                    DO_Imprim = False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Analytic account built lazily from CompteA for any document type.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Code affaire")>
        Public ReadOnly Property CA_Num As F_CompteA
            Get
                If _IBODocument IsNot Nothing AndAlso _F_CompteA Is Nothing Then _F_CompteA = F_CompteA.Read(_IBODocument.CompteA)
                CA_Num = _F_CompteA
            End Get
        End Property

        ''' <summary>
        ''' The four header lines come from Coord(1) to Coord(4), sales first, then purchase,
        ''' otherwise empty.
        ''' </summary>
        <DisplayName("Entête 1")>
        Public ReadOnly Property DO_Coord01 As String
            Get
                If _IBODocumentVente IsNot Nothing Then
                    DO_Coord01 = _IBODocumentVente.Coord(1)
                ElseIf _IBODocumentAchat IsNot Nothing Then
                    DO_Coord01 = _IBODocumentAchat.Coord(1)
                Else
                    DO_Coord01 = ""
                End If
            End Get
        End Property

        <DisplayName("Entête 2")>
        Public ReadOnly Property DO_Coord02 As String
            Get
                If _IBODocumentVente IsNot Nothing Then
                    DO_Coord02 = _IBODocumentVente.Coord(2)
                ElseIf _IBODocumentAchat IsNot Nothing Then
                    DO_Coord02 = _IBODocumentAchat.Coord(2)
                Else
                    DO_Coord02 = ""
                End If
            End Get
        End Property

        <DisplayName("Entête 3")>
        Public ReadOnly Property DO_Coord03 As String
            Get
                If _IBODocumentVente IsNot Nothing Then
                    DO_Coord03 = _IBODocumentVente.Coord(3)
                ElseIf _IBODocumentAchat IsNot Nothing Then
                    DO_Coord03 = _IBODocumentAchat.Coord(3)
                Else
                    DO_Coord03 = ""
                End If
            End Get
        End Property

        <DisplayName("Entête 4")>
        Public ReadOnly Property DO_Coord04 As String
            Get
                If _IBODocumentVente IsNot Nothing Then
                    DO_Coord04 = _IBODocumentVente.Coord(4)
                ElseIf _IBODocumentAchat IsNot Nothing Then
                    DO_Coord04 = _IBODocumentAchat.Coord(4)
                Else
                    DO_Coord04 = ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Empty when the document has no souche. The same title is the first part of the cache
        ''' key.
        ''' </summary>
        <DisplayName("Souche")>
        Public ReadOnly Property DO_Souche As String
            Get
                If _IBODocument IsNot Nothing AndAlso _IBODocument.Souche IsNot Nothing Then
                    DO_Souche = _IBODocument.Souche.Intitule
                Else
                    DO_Souche = ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Applies the same year-above-1900 test as DO_Date, per document kind.
        ''' </summary>
        <DisplayName("Date de livraison")>
        Public ReadOnly Property DO_DateLivr As Date
            Get
                If _IBODocumentVente IsNot Nothing AndAlso _IBODocumentVente.DO_DateLivr.Year > 1900 Then
                    DO_DateLivr = _IBODocumentVente.DO_DateLivr
                ElseIf _IBODocumentAchat IsNot Nothing AndAlso _IBODocumentAchat.DO_DateLivr.Year > 1900 Then
                    DO_DateLivr = _IBODocumentAchat.DO_DateLivr
                Else
                    DO_DateLivr = Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Delivery condition from the sales document first, then from the purchase document if
        ''' still empty.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Condition de livraison")>
        Public ReadOnly Property DO_Condition As P_Condlivr
            Get
                If _IBODocumentVente IsNot Nothing AndAlso _P_Condlivr Is Nothing Then _P_Condlivr = P_Condlivr.Read(_IBODocumentVente.ConditionLivraison)
                If _IBODocumentAchat IsNot Nothing AndAlso _P_Condlivr Is Nothing Then _P_Condlivr = P_Condlivr.Read(_IBODocumentAchat.ConditionLivraison)
                DO_Condition = _P_Condlivr
            End Get
        End Property

        ''' <summary>
        ''' Price category exists only on sales documents.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Catégorie tarifaire")>
        Public ReadOnly Property DO_Tarif As P_Cattarif
            Get
                If _IBODocumentVente IsNot Nothing AndAlso _P_Cattarif Is Nothing Then _P_Cattarif = P_Cattarif.Read(_IBODocumentVente.CategorieTarif)
                DO_Tarif = _P_Cattarif
            End Get
        End Property

        ''' <summary>
        ''' Parcel count and parcel unit exist only on sales documents.
        ''' </summary>
        <DisplayName("Nb de colis")>
        Public ReadOnly Property DO_Colisage As Short
            Get
                If _IBODocumentVente IsNot Nothing Then
                    DO_Colisage = _IBODocumentVente.DO_Colisage
                Else
                    DO_Colisage = 0
                End If
            End Get
        End Property

        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Type de colisage")>
        Public ReadOnly Property DO_TypeColis As P_Unite
            Get
                If _IBODocumentVente IsNot Nothing AndAlso _P_Unite Is Nothing Then _P_Unite = New P_Unite(_IBODocumentVente.Unite)
                DO_TypeColis = _P_Unite
            End Get
        End Property

        <DisplayName("Transaction")>
        Public ReadOnly Property DO_Transaction As Short
            Get
                If _IBODocumentVente IsNot Nothing Then
                    DO_Transaction = _IBODocumentVente.DO_Transaction
                ElseIf _IBODocumentAchat IsNot Nothing Then
                    DO_Transaction = _IBODocumentAchat.DO_Transaction
                Else
                    DO_Transaction = 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Text label taken from the resource strings. Any language value other than none, language
        ''' 1 or language 2 gives an empty string.
        ''' </summary>
        <DisplayName("Langue")>
        Public ReadOnly Property Langue As String
            Get
                If _IBODocumentVente IsNot Nothing Then
                    Select Case _IBODocumentVente.DO_Langue
                        Case LangueType.LangueTypeAucune
                            Langue = My.Resources.Strings.LanguageNone
                        Case LangueType.LangueTypeLangue1
                            Langue = My.Resources.Strings.Language1
                        Case LangueType.LangueTypeLangue2
                            Langue = My.Resources.Strings.Language2
                        Case Else
                            Langue = ""
                    End Select
                ElseIf _IBODocumentAchat IsNot Nothing Then
                    Select Case _IBODocumentAchat.DO_Langue
                        Case LangueType.LangueTypeAucune
                            Langue = My.Resources.Strings.LanguageNone
                        Case LangueType.LangueTypeLangue1
                            Langue = My.Resources.Strings.Language1
                        Case LangueType.LangueTypeLangue2
                            Langue = My.Resources.Strings.Language2
                        Case Else
                            Langue = ""
                    End Select
                Else
                    Langue = ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Numeric form of the same value: 0, 1 or 2. Unknown values map to 0, the same as no
        ''' language.
        ''' </summary>
        <DisplayName("DO_Langue")>
        Public ReadOnly Property DO_Langue As Integer
            Get
                If _IBODocumentVente IsNot Nothing Then
                    Select Case _IBODocumentVente.DO_Langue
                        Case LangueType.LangueTypeAucune
                            DO_Langue = 0
                        Case LangueType.LangueTypeLangue1
                            DO_Langue = 1
                        Case LangueType.LangueTypeLangue2
                            DO_Langue = 2
                        Case Else
                            DO_Langue = 0
                    End Select
                ElseIf _IBODocumentAchat IsNot Nothing Then
                    Select Case _IBODocumentAchat.DO_Langue
                        Case LangueType.LangueTypeAucune
                            DO_Langue = 0
                        Case LangueType.LangueTypeLangue1
                            DO_Langue = 1
                        Case LangueType.LangueTypeLangue2
                            DO_Langue = 2
                        Case Else
                            DO_Langue = 0
                    End Select
                Else
                    DO_Langue = 0
                End If
            End Get
        End Property

        <DisplayName("Ecart de valorisation")>
        Public ReadOnly Property DO_Ecart As Double
            Get
                If _IBODocumentVente IsNot Nothing Then
                    DO_Ecart = _IBODocumentVente.DO_Ecart
                ElseIf _IBODocumentAchat IsNot Nothing Then
                    DO_Ecart = _IBODocumentAchat.DO_Ecart
                Else
                    DO_Ecart = 0.0R
                End If
            End Get
        End Property

        <DisplayName("Régime")>
        Public ReadOnly Property DO_Regime As Short
            Get
                If _IBODocumentVente IsNot Nothing Then
                    DO_Regime = _IBODocumentVente.DO_Regime
                ElseIf _IBODocumentAchat IsNot Nothing Then
                    DO_Regime = _IBODocumentAchat.DO_Regime
                Else
                    DO_Regime = 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Label of the accounting category, not its number.
        ''' </summary>
        <DisplayName("Catégorie comptable")>
        Public ReadOnly Property N_CatCompta As String
            Get
                If _IBODocumentVente IsNot Nothing Then
                    N_CatCompta = _IBODocumentVente.CategorieCompta.Intitule
                ElseIf _IBODocumentAchat IsNot Nothing Then
                    N_CatCompta = _IBODocumentAchat.CategorieCompta.Intitule
                Else
                    N_CatCompta = ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' General account number taken from CompteG, sales first, then purchase.
        ''' </summary>
        <DisplayName("Compte général")>
        Public ReadOnly Property CG_Num As String
            Get
                If _IBODocumentVente IsNot Nothing Then
                    CG_Num = _IBODocumentVente.CompteG.CG_Num
                ElseIf _IBODocumentAchat IsNot Nothing Then
                    CG_Num = _IBODocumentAchat.CompteG.CG_Num
                Else
                    CG_Num = ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' The label depends on both type and status, so the same status value can read differently
        ''' on different document types.
        ''' </summary>
        <DisplayName("Statut")>
        Public ReadOnly Property DO_Statut As String
            Get
                If _IBODocumentVente IsNot Nothing Then
                    DO_Statut = FenvaRio.Sage.ObjetsMetiers.Helpers.Documents.DocumentStatutOMToIntitule(_IBODocumentVente.DO_Type, _IBODocumentVente.DO_Statut)
                ElseIf _IBODocumentAchat IsNot Nothing Then
                    DO_Statut = FenvaRio.Sage.ObjetsMetiers.Helpers.Documents.DocumentStatutOMToIntitule(_IBODocumentAchat.DO_Type, _IBODocumentAchat.DO_Statut)
                Else
                    DO_Statut = ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Same year test as the other dates; a value with year 1900 or earlier returns Nothing.
        ''' </summary>
        <DisplayName("Heure")>
        Public ReadOnly Property DO_Heure As Date
            Get
                If _IBODocumentVente IsNot Nothing AndAlso _IBODocumentVente.DO_Heure.Year > 1900 Then
                    DO_Heure = _IBODocumentVente.DO_Heure
                ElseIf _IBODocumentAchat IsNot Nothing AndAlso _IBODocumentAchat.DO_Heure.Year > 1900 Then
                    DO_Heure = _IBODocumentAchat.DO_Heure
                Else
                    DO_Heure = Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Filled only by the constructor's SQL step; Nothing without SQL or when CA_No is 0.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Caisse")>
        Public ReadOnly Property CA_No As F_Caisse
            Get
                CA_No = _F_Caisse
            End Get
        End Property

        ''' <summary>
        ''' Filled only when the constructor found the cashier by name pair.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Caissier")>
        Public ReadOnly Property CO_NoCaissier As F_Collaborateur
            Get
                CO_NoCaissier = _F_CollaborateurCaissier
            End Get
        End Property

        <DisplayName("Document transféré")>
        Public ReadOnly Property DO_Transfere As Boolean
            Get
                If _IBODocument IsNot Nothing Then
                    DO_Transfere = _IBODocument.DO_Transfere
                Else
                    DO_Transfere = False
                End If
            End Get
        End Property

        ''' <summary>
        ''' The closed and validated flags are read only from sales documents; purchases always give
        ''' False.
        ''' </summary>
        <DisplayName("Document cloturé")>
        Public ReadOnly Property DO_Cloture As Boolean
            Get
                If _IBODocumentVente IsNot Nothing Then
                    DO_Cloture = _IBODocumentVente.DO_Cloture
                Else
                    DO_Cloture = False
                End If
            End Get
        End Property

        <DisplayName("Document validé")>
        Public ReadOnly Property DO_Valide As Boolean
            Get
                If _IBODocumentVente IsNot Nothing Then
                    DO_Valide = _IBODocumentVente.DO_Valide
                Else
                    DO_Valide = False
                End If
            End Get
        End Property

        <DisplayName("Numéro commande Site marchand")>
        Public ReadOnly Property DO_NoWeb As String
            Get
                If _IBODocumentVente IsNot Nothing Then
                    DO_NoWeb = _IBODocumentVente.DO_NoWeb
                Else
                    DO_NoWeb = ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Fixed French labels, not resource strings. Any other provenance value gives an empty
        ''' string.
        ''' </summary>
        <DisplayName("Provenance de la facture")>
        Public ReadOnly Property DO_Provenance As String
            Get
                If _IBODocumentVente IsNot Nothing Then
                    Select Case _IBODocumentVente.DO_Provenance
                        Case DocumentProvenanceType.DocProvenanceNormale
                            DO_Provenance = "Normale"
                        Case DocumentProvenanceType.DocProvenanceRetour
                            DO_Provenance = "Facture de retour"
                        Case DocumentProvenanceType.DocProvenanceAvoir
                            DO_Provenance = "Facture d'avoir"
                        Case DocumentProvenanceType.DocProvenanceTicket
                            DO_Provenance = "Ticket"
                        Case Else
                            DO_Provenance = ""
                    End Select
                ElseIf _IBODocumentAchat IsNot Nothing Then
                    Select Case _IBODocumentAchat.DO_Provenance
                        Case DocumentProvenanceType.DocProvenanceNormale
                            DO_Provenance = "Normale"
                        Case DocumentProvenanceType.DocProvenanceRetour
                            DO_Provenance = "Facture de retour"
                        Case DocumentProvenanceType.DocProvenanceAvoir
                            DO_Provenance = "Facture d'avoir"
                        Case DocumentProvenanceType.DocProvenanceTicket
                            DO_Provenance = "Ticket"
                        Case Else
                            DO_Provenance = ""
                    End Select
                Else
                    DO_Provenance = ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' IFRS analytic account, sales first, then purchase.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Ventilation IFRS")>
        Public ReadOnly Property CA_NumIFRS As F_CompteA
            Get
                If _IBODocumentVente IsNot Nothing AndAlso _F_CompteAIFRS Is Nothing Then _F_CompteAIFRS = F_CompteA.Read(_IBODocumentVente.CompteAIFRS)
                If _IBODocumentAchat IsNot Nothing AndAlso _F_CompteAIFRS Is Nothing Then _F_CompteAIFRS = F_CompteA.Read(_IBODocumentAchat.CompteAIFRS)
                CA_NumIFRS = _F_CompteAIFRS
            End Get
        End Property

        ''' <summary>
        ''' Falls back to the client's, or supplier's, payment model when the document has none.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Modéle de règlement")>
        Public ReadOnly Property MR_No As F_ModelR
            Get
                If _IBODocumentVente IsNot Nothing AndAlso _F_ModelR Is Nothing Then
                    If _IBODocumentVente.ModeleReglement IsNot Nothing Then
                        _F_ModelR = New F_ModelR(_IBODocumentVente.ModeleReglement)
                    Else
                        _F_ModelR = New F_ModelR(_IBODocumentVente.Client.ModeleReglement)
                    End If
                End If

                If _IBODocumentAchat IsNot Nothing AndAlso _F_ModelR Is Nothing Then
                    If _IBODocumentAchat.ModeleReglement IsNot Nothing Then
                        _F_ModelR = New F_ModelR(_IBODocumentAchat.ModeleReglement)
                    Else
                        _F_ModelR = New F_ModelR(_IBODocumentAchat.Fournisseur.ModeleReglement)
                    End If
                End If

                MR_No = _F_ModelR
            End Get
        End Property

        ''' <summary>
        ''' Shipping costs come from FraisExpedition, sales first, then purchase.
        ''' </summary>
        <DisplayName("Frais de port")>
        Public ReadOnly Property DO_ValFrais As Double
            Get
                If _IBODocumentVente IsNot Nothing Then
                    DO_ValFrais = _IBODocumentVente.FraisExpedition
                ElseIf _IBODocumentAchat IsNot Nothing Then
                    DO_ValFrais = _IBODocumentAchat.FraisExpedition
                Else
                    DO_ValFrais = 0.0R
                End If
            End Get
        End Property

        <DisplayName("Motif de rectification")>
        Public ReadOnly Property DO_Motif As String
            Get
                If _IBODocumentVente IsNot Nothing Then
                    DO_Motif = _IBODocumentVente.DO_Motif
                ElseIf _IBODocumentAchat IsNot Nothing Then
                    DO_Motif = _IBODocumentAchat.DO_Motif
                Else
                    DO_Motif = ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Purchasing central from the sales document; purchases return Nothing.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Centrale d'achat")>
        Public ReadOnly Property CT_NumCentrale As F_CompteT_Client
            Get
                If _IBODocumentVente IsNot Nothing AndAlso _F_Centrale Is Nothing Then _F_Centrale = F_CompteT_Client.Read(_IBODocumentVente.CentraleAchat, False)
                CT_NumCentrale = _F_Centrale
            End Get
        End Property

        ''' <summary>
        ''' Fixed at construction by the "Nom Prenom" lookup or its text fallback, and never
        ''' reloaded.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Contact")>
        Public ReadOnly Property DO_Contact As F_ContactT
            Get
                DO_Contact = _F_ContactT
            End Get
        End Property

        ''' <summary>
        ''' For an inverted sales invoice, a total of -150.0 is returned as 150.0. Purchase totals
        ''' are returned with their sign unchanged.
        ''' </summary>
        <DisplayName("Total HT")>
        Public ReadOnly Property DO_TotalHT As Double
            Get
                If _IBODocumentVente IsNot Nothing Then
                    If _InverserMontant = True Then
                        DO_TotalHT = Math.Abs(_IBODocumentVente.DO_TotalHT)
                    Else
                        DO_TotalHT = _IBODocumentVente.DO_TotalHT
                    End If
                ElseIf _IBODocumentAchat IsNot Nothing Then
                    DO_TotalHT = _IBODocumentAchat.DO_TotalHT
                Else
                    DO_TotalHT = 0.0R
                End If
            End Get
        End Property

        <DisplayName("Date de livraison réalisée")>
        Public ReadOnly Property DO_DateLivrRealisee As Date
            Get
                If _IBODocumentVente IsNot Nothing AndAlso _IBODocumentVente.DO_DateLivrRealisee.Year > 1900 Then
                    DO_DateLivrRealisee = _IBODocumentVente.DO_DateLivrRealisee
                ElseIf _IBODocumentAchat IsNot Nothing AndAlso _IBODocumentAchat.DO_DateLivrRealisee.Year > 1900 Then
                    DO_DateLivrRealisee = _IBODocumentAchat.DO_DateLivrRealisee
                Else
                    DO_DateLivrRealisee = Nothing
                End If
            End Get
        End Property

        <DisplayName("Date d'expédition")>
        Public ReadOnly Property DO_DateExpedition As Date
            Get
                ' For sales documents this returns the date read from F_DOCENTETE (Nothing
                ' without SQL or without a row). Other documents give Nothing.
                If _IBODocumentVente IsNot Nothing Then
                    DO_DateExpedition = _DO_DateExpedition
                Else
                    DO_DateExpedition = Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Comes from the constructor's SQL row for any document type; empty without SQL or without
        ''' a row.
        ''' </summary>
        <DisplayName("Numéro facture fournisseur")>
        Public ReadOnly Property DO_FactureFrs As String
            Get
                Return _DO_FactureFrs
            End Get
        End Property

        ''' <summary>
        ''' Comes from the same SQL row; empty without SQL or without a row.
        ''' </summary>
        <DisplayName("Numéro facture d’origine")>
        Public ReadOnly Property DO_PieceOrig As String
            Get
                Return _DO_PieceOrig
            End Get
        End Property

        ''' <summary>
        ''' Returns PDF bytes and caches them after the first success. On any failure it returns a
        ''' PNG showing the message instead and caches nothing, so the next get tries again. Callers
        ''' can tell the two apart only by the byte format.
        ''' </summary>
        <DisplayName("SWISS QR BILL")>
        Public ReadOnly Property SwissQRBill As Byte()
            Get
                ' Once a bill has been generated, later gets return the same bytes even if the
                ' document, valuation or configuration has changed since.
                If _SwissQRBillGenerated = True And _SwissQRBill IsNot Nothing Then
                    Return _SwissQRBill
                Else
                    Dim LastError As String = ""
                    Dim ReturnValue As Byte() = Nothing
                    If _IBODocumentVente IsNot Nothing Then

                        ' Checks run in this order, each with its own message: a sales document,
                        ' then a loaded valuation, then the QR configuration.
                        If _Valorisation Is Nothing Then
                            LastError = "Valorisation is not set !"
                        ElseIf ModuleMain.SwissQRCodeConfiguration IsNot Nothing Then
                            Dim Bill As New Codecrete.SwissQRBill.Generator.Bill()
                            Dim IBAN As String = ""
                            ' The default bank code picks an F_EBANQUE row by EB_Abrege. If no row
                            ' matches, the IBAN stays empty.
                            If ModuleMain.SwissQRCodeConfiguration.DefaultBankCode <> "" Then
                                Dim EB As DataRow = ModuleMain.SageSQL.GetDataRow($"SELECT EB_Compte, EB_IBAN, EB_Struct FROM {ModuleMain.SageSQL.GetSchema()}F_EBANQUE WHERE EB_Abrege = '{Replace(ModuleMain.SwissQRCodeConfiguration.DefaultBankCode, "'", "''")}'")
                                If EB IsNot Nothing Then
                                    ' When EB_Struct is 3 the account number column is used;
                                    ' otherwise EB_IBAN is used.
                                    If FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowInt(EB, "EB_Struct", 0) = 3 Then
                                        IBAN = FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowString(EB, "EB_Compte", "")
                                    Else
                                        IBAN = FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowString(EB, "EB_IBAN", "")
                                    End If
                                End If
                            End If

                            ' A bank code stored in a client free field replaces the default IBAN
                            ' when it matches a bank row. A missing field or any other error is
                            ' swallowed and the default IBAN is kept.
                            If ModuleMain.SwissQRCodeConfiguration.CustomerBankCodeCustomFieldName <> "" Then
                                Try
                                    Dim CustomerBankCode As String = _IBODocumentVente.Client.InfoLibre.Item(ModuleMain.SwissQRCodeConfiguration.CustomerBankCodeCustomFieldName).ToString
                                    Dim EB As DataRow = ModuleMain.SageSQL.GetDataRow($"SELECT EB_Compte, EB_IBAN, EB_Struct FROM {ModuleMain.SageSQL.GetSchema()}F_EBANQUE WHERE EB_Abrege = '{Replace(CustomerBankCode, "'", "''")}'")
                                    If EB IsNot Nothing Then
                                        If FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowInt(EB, "EB_Struct", 0) = 3 Then
                                            IBAN = FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowString(EB, "EB_Compte", "")
                                        Else
                                            IBAN = FenvaRio.Sage.ObjetsMetiers.Helpers.Data.DataRowString(EB, "EB_IBAN", "")
                                        End If
                                    End If
                                Catch ex As Exception
                                End Try
                            End If

                            If IBAN <> "" Then
                                ' An empty IBAN and an invalid one produce different error images.
                                If Codecrete.SwissQRBill.Generator.Payments.IsValidIban(IBAN) Then
                                    Bill.Account = IBAN
                                    Bill.Debtor = New Codecrete.SwissQRBill.Generator.Address()

                                    ' The payer, read through CT_NumPayeur, is the debtor.
                                    ' Without a payer the client from DO_Tiers is used.
                                    If CT_NumPayeur IsNot Nothing Then
                                        ' The fields are read directly because the CT_NumPayeur
                                        ' call in the test above has just filled _ComptePayeur.
                                        Bill.Debtor.Name = _ComptePayeur.CT_Intitule
                                        Bill.Debtor.Street = _ComptePayeur.CT_Adresse
                                        Bill.Debtor.HouseNo = _ComptePayeur.CT_Complement
                                        Bill.Debtor.PostalCode = _ComptePayeur.CT_CodePostal
                                        Bill.Debtor.Town = _ComptePayeur.CT_Ville
                                        Bill.Debtor.CountryCode = _ComptePayeur.CT_Pays

                                        ' CT_Pays holds a country name. It is replaced by the ISO2
                                        ' code of the first country whose title matches without
                                        ' regard to case; otherwise the raw text stays as the
                                        ' country code.
                                        For Each Pays As IBOPays In ModuleMain.CPTAApplication.FactoryPays.List
                                            If Pays.Intitule.ToLower = _ComptePayeur.CT_Pays.ToLower Then
                                                Bill.Debtor.CountryCode = Pays.CodeISO2
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        ' The client address comes from DO_Tiers, which for a
                                        ' sales document reads the document's client.
                                        Bill.Debtor.Name = DO_Tiers.CT_Intitule
                                        Bill.Debtor.Street = DO_Tiers.CT_Adresse
                                        Bill.Debtor.HouseNo = DO_Tiers.CT_Complement
                                        Bill.Debtor.PostalCode = DO_Tiers.CT_CodePostal
                                        Bill.Debtor.Town = DO_Tiers.CT_Ville
                                        Bill.Debtor.CountryCode = DO_Tiers.CT_Pays

                                        For Each Pays As IBOPays In ModuleMain.CPTAApplication.FactoryPays.List
                                            If Pays.Intitule.ToLower = DO_Tiers.CT_Pays.ToLower Then
                                                Bill.Debtor.CountryCode = Pays.CodeISO2
                                                Exit For
                                            End If
                                        Next
                                    End If

                                    Bill.Creditor = New Codecrete.SwissQRBill.Generator.Address()
                                    ' Creditor data comes from the first dossier of the accounting
                                    ' application, through the Dossier getter.
                                    Bill.Creditor.Name = Dossier.D_RaisonSoc
                                    Bill.Creditor.Street = Dossier.Adresse.Adresse
                                    Bill.Creditor.HouseNo = Dossier.Adresse.Complement
                                    Bill.Creditor.PostalCode = Dossier.Adresse.CodePostal
                                    Bill.Creditor.Town = Dossier.Adresse.Ville
                                    Bill.Creditor.CountryCode = Dossier.Adresse.Pays

                                    ' Same name-to-ISO2 conversion as for the debtor, applied to
                                    ' the company country.
                                    For Each Pays As IBOPays In ModuleMain.CPTAApplication.FactoryPays.List
                                        If Pays.Intitule.ToLower = Dossier.Adresse.Pays.ToLower Then
                                            Bill.Creditor.CountryCode = Pays.CodeISO2
                                            Exit For
                                        End If
                                    Next
                                    ' TotalTTC comes from the last ChargeValorisation run, so
                                    ' later edits to the document show only after it runs again.
                                    Bill.Amount = _Valorisation.TotalTTC
                                    ' Currency order: the document currency's ISO code, then the
                                    ' company's account currency read through SQL, otherwise
                                    ' empty.
                                    Bill.Currency = ""
                                    If DO_Devise IsNot Nothing AndAlso DO_Devise.D_CodeISO <> "" Then Bill.Currency = DO_Devise.D_CodeISO
                                    If Bill.Currency = "" And ModuleMain.SageSQL IsNot Nothing Then
                                        ' N_DeviseCompte in P_DOSSIER gives the cbIndice of the
                                        ' P_DEVISE row whose ISO code is used.
                                        Dim DeviseCompte As Integer = ModuleMain.SageSQL.GetValueAsInteger($"select N_DeviseCompte from {ModuleMain.SageSQL.GetSchema()}P_DOSSIER", 0, False)
                                        Bill.Currency = ModuleMain.SageSQL.GetValue($"select D_CodeISO from {ModuleMain.SageSQL.GetSchema()}P_DEVISE where cbIndice = {DeviseCompte}", "", False)
                                    End If
                                    Dim NeedSave As Boolean = False
                                    ' A QR-IBAN needs a QR reference. A value from a free field is
                                    ' used only if it is already a valid QR reference; otherwise
                                    ' the bill has no reference.
                                    If Codecrete.SwissQRBill.Generator.Payments.IsQrIban(IBAN) Then
                                        If ReferenceIsCustomField(ModuleMain.SwissQRCodeConfiguration.DocumentReferenceQRField) = True Then
                                            If Codecrete.SwissQRBill.Generator.Payments.IsValidQrReference(GenerateReference(ModuleMain.SwissQRCodeConfiguration.DocumentReferenceQRField)) = True Then Bill.Reference = GenerateReference(ModuleMain.SwissQRCodeConfiguration.DocumentReferenceQRField)
                                        Else
                                            Try
                                                ' For a generated reference, digits from
                                                ' GenerateReferenceQR are passed to the library to
                                                ' build the full reference. If that throws, the bill
                                                ' has no reference and nothing is saved.
                                                Bill.CreateAndSetQRReference(GenerateReferenceQR(ModuleMain.SwissQRCodeConfiguration.DocumentReferenceQRField))
                                                NeedSave = True
                                            Catch ex As Exception
                                            End Try
                                        End If
                                    End If

                                    ' A regular IBAN uses an ISO 11649 creditor reference. Here
                                    ' the raw reference may contain letters, so GenerateReference
                                    ' is used rather than the digit-only variant.
                                    If Not Codecrete.SwissQRBill.Generator.Payments.IsQrIban(IBAN) Then
                                        If ReferenceIsCustomField(ModuleMain.SwissQRCodeConfiguration.DocumentReferenceRFField) = True Then
                                            If Codecrete.SwissQRBill.Generator.Payments.IsValidIso11649Reference(GenerateReference(ModuleMain.SwissQRCodeConfiguration.DocumentReferenceRFField)) = True Then Bill.Reference = GenerateReference(ModuleMain.SwissQRCodeConfiguration.DocumentReferenceRFField)
                                        Else
                                            Try
                                                Bill.CreateAndSetCreditorReference(GenerateReference(ModuleMain.SwissQRCodeConfiguration.DocumentReferenceRFField))
                                                NeedSave = True
                                            Catch ex As Exception
                                            End Try
                                        End If
                                    End If

                                    ' A reference is saved only when it was generated, a target
                                    ' field is configured and that field is still empty, so a
                                    ' reference stored earlier is never overwritten.
                                    If NeedSave = True And ModuleMain.SwissQRCodeConfiguration.DocumentReferenceSaveToFieldName <> "" Then
                                        Dim tempreference As String = ""
                                        Try
                                            tempreference = _IBODocumentVente.InfoLibre.Item(ModuleMain.SwissQRCodeConfiguration.DocumentReferenceSaveToFieldName).ToString
                                        Catch ex As Exception
                                            tempreference = ""
                                        End Try

                                        If tempreference = "" Then
                                            ' If the document is open in the commercial
                                            ' application, it is closed around the write and
                                            ' reopened afterwards with its piece and type.
                                            Dim NeedReOpen As Boolean = FenvaRio.Sage.ObjetsMetiers.Helpers.SageApplication.GestionCommerciale.DocumentOuvert(DO_Piece)
                                            If NeedReOpen = True Then FenvaRio.Sage.ObjetsMetiers.Helpers.SageApplication.GestionCommerciale.FermeDocumentVente(DO_Piece)

                                            Try
                                                ' CouldModified, the field assignment and Write run
                                                ' in this order. Read in Finally reloads the stored
                                                ' state even when the write fails, and such a
                                                ' failure is silent.
                                                _IBODocumentVente.CouldModified()
                                                _IBODocumentVente.InfoLibre.Item(ModuleMain.SwissQRCodeConfiguration.DocumentReferenceSaveToFieldName) = Bill.Reference
                                                _IBODocumentVente.Write()
                                                _IBODocumentVente.Read()
                                            Catch ex2 As Exception
                                            Finally
                                                _IBODocumentVente.Read()
                                            End Try

                                            If NeedReOpen = True Then FenvaRio.Sage.ObjetsMetiers.Helpers.SageApplication.GestionCommerciale.OuvreDocumentVente(DO_Piece, DO_Type)
                                        End If
                                    End If

                                    ' Optional free-text message taken from a document free field;
                                    ' a missing field leaves the message unset.
                                    If ModuleMain.SwissQRCodeConfiguration.DocumentUnstructuredMessageCustomFieldName <> "" Then
                                        Try
                                            Bill.UnstructuredMessage = _IBODocumentVente.InfoLibre.Item(ModuleMain.SwissQRCodeConfiguration.DocumentUnstructuredMessageCustomFieldName).ToString
                                        Catch ex As Exception
                                        End Try
                                    End If

                                    ' Invoice data for the bill comes from the reference, date and
                                    ' piece properties of this instance.
                                    Dim BillInformation As New Codecrete.SwissQRBill.Generator.SwicoBillInformation()
                                    BillInformation.CustomerReference = DO_Ref
                                    BillInformation.InvoiceDate = DO_Date
                                    BillInformation.InvoiceNumber = DO_Piece

                                    ' With exactly one tax, its rate becomes the single VAT rate;
                                    ' Count = 1 together with Item(1) shows the collection starts
                                    ' at 1. With no tax or several taxes, rate and taxable base
                                    ' pairs are listed instead.
                                    If _IBODocumentVente.Valorisation.Taxes.Count = 1 Then
                                        BillInformation.VatRate = CDec(_IBODocumentVente.Valorisation.Taxes.Item(1).Taux)
                                    Else
                                        BillInformation.VatRateDetails = New List(Of (Decimal, Decimal))
                                        For Each Taxe As IDocValoTaxe In _IBODocumentVente.Valorisation.Taxes
                                            BillInformation.VatRateDetails.Add(New ValueTuple(Of Decimal, Decimal)(Taxe.Taux, Taxe.BaseCalcul))
                                        Next
                                    End If

                                    ' Each due date flagged DR_Equil produces a zero-percent
                                    ' condition with the days counted from DO_Date. Example: a due
                                    ' date 30 days after the document date gives (0, 30). Each
                                    ' flagged entry replaces the list, so the last one stays.
                                    If _IBODocumentVente.FactoryDocumentEcheance.List.Count > 0 Then
                                        For Each Echeance As IBODocumentEcheance3 In _IBODocumentVente.FactoryDocumentEcheance.List
                                            If Echeance.DR_Equil = True Then
                                                Dim tempDay As Integer = DateDiff(DateInterval.Day, DO_Date, Echeance.DR_Date)
                                                BillInformation.PaymentConditions = New List(Of (Decimal, Integer))
                                                BillInformation.PaymentConditions.Add(New ValueTuple(Of Decimal, Integer)(0, tempDay))
                                            End If
                                        Next
                                    End If
                                    Bill.SetSwicoBillInformation(BillInformation)
                                    Bill.Format = New Codecrete.SwissQRBill.Generator.BillFormat()
                                    ' The configured default language can be replaced by a
                                    ' non-empty value from a client free field.
                                    Dim TargetLanguage As String = ModuleMain.SwissQRCodeConfiguration.DefaultLanguage
                                    If ModuleMain.SwissQRCodeConfiguration.CustomerLanguageCustomFieldName <> "" Then
                                        Try
                                            Dim CustomerLanguage As String = _IBODocumentVente.Client.InfoLibre.Item(ModuleMain.SwissQRCodeConfiguration.CustomerLanguageCustomFieldName).ToString
                                            If CustomerLanguage <> "" Then TargetLanguage = CustomerLanguage
                                        Catch ex As Exception
                                        End Try
                                    End If
                                    ' Codes are matched exactly and in upper case. Any other
                                    ' value, including "de", gives French.
                                    Select Case TargetLanguage
                                        Case "DE"
                                            Bill.Format.Language = Codecrete.SwissQRBill.Generator.Language.DE
                                        Case "EN"
                                            Bill.Format.Language = Codecrete.SwissQRBill.Generator.Language.EN
                                        Case "FR"
                                            Bill.Format.Language = Codecrete.SwissQRBill.Generator.Language.FR
                                        Case "IT"
                                            Bill.Format.Language = Codecrete.SwissQRBill.Generator.Language.IT
                                        Case "RM"
                                            Bill.Format.Language = Codecrete.SwissQRBill.Generator.Language.RM
                                        Case Else
                                            Bill.Format.Language = Codecrete.SwissQRBill.Generator.Language.FR
                                    End Select

                                    ' The output is a full A4 portrait page in PDF, not just the
                                    ' payment slip.
                                    Bill.Format.GraphicsFormat = Codecrete.SwissQRBill.Generator.GraphicsFormat.Pdf
                                    Bill.Format.OutputSize = Codecrete.SwissQRBill.Generator.OutputSize.A4PortraitSheet
                                    Try
                                        ' The cache is filled only here, together with the flag,
                                        ' and the exception message becomes the error image text.
                                        _SwissQRBill = Codecrete.SwissQRBill.Generator.QRBill.Generate(Bill)
                                        ReturnValue = _SwissQRBill
                                        _SwissQRBillGenerated = True
                                    Catch ex As Exception
                                        _SwissQRBillGenerated = False
                                        LastError = ex.Message
                                    End Try
                                Else
                                    LastError = $"The IBAN '{IBAN}' is not a valid IBAN !"
                                End If
                            Else
                                LastError = "The IBAN is empty !"
                            End If
                        Else
                            LastError = "SwissQRCodeConfiguration is not set !"
                        End If
                    Else
                        LastError = "Sage IBODocumentVente is not set !"
                    End If
                    'Si l'on reste sur une erreur, retournons une image de l'erreur
                    If _SwissQRBillGenerated = False And ReturnValue Is Nothing = True And LastError <> "" Then
                        ' The message is drawn at 1200 by 200 pixels in Arial 15 with white and
                        ' red colors, encoded as PNG, and the drawing objects are released once
                        ' the bytes are copied.
                        Dim bmp As System.Drawing.Bitmap = FenvaRio.Sage.ObjetsMetiers.Helpers.Image.ConvertTextToImage(LastError,
                                "Arial",
                                15,
                                System.Drawing.Color.White, System.Drawing.Color.Red,
                                1200,
                                200)
                        Dim ms As New System.IO.MemoryStream
                        bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                        ReturnValue = ms.ToArray
                        bmp.Dispose()
                        ms.Close()
                    End If
                    Return ReturnValue
                End If
            End Get
        End Property

        ''' <summary>
        ''' Builds the raw payment reference from one of the fixed option strings; any other value
        ''' is taken as the name of a document free field, and a missing field gives "". Options
        ''' with DO_Tiers need a client, so they suit sales documents only.
        ''' </summary>
        Private Function GenerateReference(Field As String) As String
            Dim tempValue As String = ""
            Select Case Field
                Case "DO_Ref"
                    tempValue = DO_Ref
                Case "DO_Piece"
                    tempValue = DO_Piece
                Case "DO_Piece + cbMarq"
                    ' Concatenating the integer appends its decimal text. Example: piece "FA0001"
                    ' and cbMarq 42 give "FA000142".
                    tempValue = DO_Piece & _cbMarq
                Case "DO_Piece + DO_Tiers"
                    tempValue = DO_Piece & DO_Tiers.CT_Num
                Case "DO_Piece + DO_Tiers + cbMarq"
                    tempValue = DO_Piece & DO_Tiers.CT_Num & _cbMarq
                Case "DO_Piece + DO_Date"
                    ' The date always adds eight digits in yyyyMMdd form, including "00010101"
                    ' when DO_Date is Nothing.
                    tempValue = DO_Piece & DO_Date.ToString("yyyyMMdd")
                Case "DO_Piece + DO_Date + cbMarq"
                    tempValue = DO_Piece & DO_Date.ToString("yyyyMMdd") & _cbMarq
                Case "DO_Piece + DO_Tiers + DO_Date"
                    tempValue = DO_Piece & DO_Tiers.CT_Num & DO_Date.ToString("yyyyMMdd")
                Case "DO_Piece + DO_Tiers + DO_Date + cbMarq"
                    tempValue = DO_Piece & DO_Tiers.CT_Num & DO_Date.ToString("yyyyMMdd") & _cbMarq
                Case Else
                    Try
                        ' Used for every value that matches no fixed option, which is exactly
                        ' where ReferenceIsCustomField returns True.
                        tempValue = _IBODocumentVente.InfoLibre.Item(Field).ToString
                    Catch ex As Exception
                        tempValue = ""
                    End Try
            End Select
            Return tempValue
        End Function

        ''' <summary>
        ''' Returns False for exactly the option strings that GenerateReference builds itself and
        ''' True for anything else, so a case added to one function must be added to the other.
        ''' </summary>
        Private Function ReferenceIsCustomField(Field As String) As Boolean
            Select Case Field
                Case "DO_Ref"
                    Return False
                Case "DO_Piece"
                    Return False
                Case "DO_Piece + cbMarq"
                    Return False
                Case "DO_Piece + DO_Tiers"
                    Return False
                Case "DO_Piece + DO_Tiers + cbMarq"
                    Return False
                Case "DO_Piece + DO_Date"
                    Return False
                Case "DO_Piece + DO_Date + cbMarq"
                    Return False
                Case "DO_Piece + DO_Tiers + DO_Date"
                    Return False
                Case "DO_Piece + DO_Tiers + DO_Date + cbMarq"
                    Return False
                Case Else
                    Return True
            End Select
        End Function

        ''' <summary>
        ''' Turns the raw reference into digits for CreateAndSetQRReference. The configuration
        ''' decides whether letters are dropped or replaced by their alphabet position.
        ''' </summary>
        Private Function GenerateReferenceQR(Field As String) As String
            Dim tempValue As String = GenerateReference(Field)
            If ModuleMain.SwissQRCodeConfiguration.DocumentReferenceQRReplaceLetters = False Then
                'Si la reference contient du texte, il faudra supprimer tout ce que ce n'est pas un chiffre
                Try
                    ' Example: "FA0001" becomes "0001", because every non-digit character is
                    ' removed.
                    tempValue = System.Text.RegularExpressions.Regex.Replace(tempValue, "[^\d]", "")
                Catch ex As Exception
                End Try
            Else
                ' A becomes 1 and so on up to Z, which becomes 26, for upper-case letters only.
                ' Example: "FA0001" becomes "610001". Each replacement produces only digits, so
                ' the order of the steps does not change the result. Lower-case letters and other
                ' characters stay, and if the library then throws, the caller's Catch leaves the
                ' bill without a reference.
                tempValue = tempValue.Replace("A", "1")
                tempValue = tempValue.Replace("B", "2")
                tempValue = tempValue.Replace("C", "3")
                tempValue = tempValue.Replace("D", "4")
                tempValue = tempValue.Replace("E", "5")
                tempValue = tempValue.Replace("F", "6")
                tempValue = tempValue.Replace("G", "7")
                tempValue = tempValue.Replace("H", "8")
                tempValue = tempValue.Replace("I", "9")
                tempValue = tempValue.Replace("J", "10")
                tempValue = tempValue.Replace("K", "11")
                tempValue = tempValue.Replace("L", "12")
                tempValue = tempValue.Replace("M", "13")
                tempValue = tempValue.Replace("N", "14")
                tempValue = tempValue.Replace("O", "15")
                tempValue = tempValue.Replace("P", "16")
                tempValue = tempValue.Replace("Q", "17")
                tempValue = tempValue.Replace("R", "18")
                tempValue = tempValue.Replace("S", "19")
                tempValue = tempValue.Replace("T", "20")
                tempValue = tempValue.Replace("U", "21")
                tempValue = tempValue.Replace("V", "22")
                tempValue = tempValue.Replace("W", "23")
                tempValue = tempValue.Replace("X", "24")
                tempValue = tempValue.Replace("Y", "25")
                tempValue = tempValue.Replace("Z", "26")
            End If
            Return tempValue
        End Function

        ''' <summary>
        ''' Cached PDF bytes, set only together with _SwissQRBillGenerated on a successful
        ''' generation and kept for the life of the instance.
        ''' </summary>
        Private _SwissQRBill As Byte() = Nothing
        Private _SwissQRBillGenerated As Boolean = False

    End Class
End Namespace
