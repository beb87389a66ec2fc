' Converts Sage document types (Objets100cLib.DocumentType) to and from a compact integer index,
' and turns types, domains and statuses into display labels. The index scheme puts sales at 0–8,
' purchases at 11–18, stock at 20–27 and internal documents from 40 upward.
' DocumentStatutOMToIntitule depends on those ranges to choose a parameter table. Most labels come
' from My.Resources.Strings. Status labels are first read from the database through
' ModuleMain.SageSQL when it is set, and come from resources when that query is skipped or yields
' nothing. Each conversion throws on a value it does not recognise instead of returning a default.
Namespace Helpers
    ''' <summary>
    ''' Has only shared members and holds no state, so each result depends on the arguments alone
    ''' and, for the status lookup, on ModuleMain.SageSQL.
    ''' </summary>
    Public Class Documents
        ''' <summary>
        ''' Turns an integer index back into a document type using a fixed table. For every index
        ''' listed here it is the inverse of DocumentTypeOMToIndex: for example, 16 becomes
        ''' DocumentTypeAchatFacture, and DocumentTypeOMToIndex turns that back into 16.
        ''' </summary>
        Public Shared Function DocumentIndexToTypeOM(ByVal indexDocument As Integer) As Objets100cLib.DocumentType
            Select Case indexDocument
                Case 0 : Return Objets100cLib.DocumentType.DocumentTypeVenteDevis
                Case 1 : Return Objets100cLib.DocumentType.DocumentTypeVenteCommande
                Case 2 : Return Objets100cLib.DocumentType.DocumentTypeVentePrepaLivraison
                Case 3 : Return Objets100cLib.DocumentType.DocumentTypeVenteLivraison
                Case 4 : Return Objets100cLib.DocumentType.DocumentTypeVenteReprise
                Case 5 : Return Objets100cLib.DocumentType.DocumentTypeVenteAvoir
                Case 6 : Return Objets100cLib.DocumentType.DocumentTypeVenteFacture
                Case 7 : Return Objets100cLib.DocumentType.DocumentTypeVenteFactureCpta
                Case 8 : Return Objets100cLib.DocumentType.DocumentTypeVenteArchive

                ' Purchase documents start at 11, so 9 and 10 have no type and fall through to
                ' Case Else.
                Case 11 : Return Objets100cLib.DocumentType.DocumentTypeAchatCommande
                Case 12 : Return Objets100cLib.DocumentType.DocumentTypeAchatCommandeConf
                Case 13 : Return Objets100cLib.DocumentType.DocumentTypeAchatLivraison
                Case 14 : Return Objets100cLib.DocumentType.DocumentTypeAchatReprise
                Case 15 : Return Objets100cLib.DocumentType.DocumentTypeAchatAvoir
                Case 16 : Return Objets100cLib.DocumentType.DocumentTypeAchatFacture
                Case 17 : Return Objets100cLib.DocumentType.DocumentTypeAchatFactureCpta
                Case 18 : Return Objets100cLib.DocumentType.DocumentTypeAchatArchive

                ' Stock documents occupy 20–27, so 19 and 28–39 have no type and throw.
                Case 20 : Return Objets100cLib.DocumentType.DocumentTypeStockMouvIn
                Case 21 : Return Objets100cLib.DocumentType.DocumentTypeStockMouvOut
                Case 22 : Return Objets100cLib.DocumentType.DocumentTypeStockDeprec
                Case 23 : Return Objets100cLib.DocumentType.DocumentTypeStockVirement
                Case 24 : Return Objets100cLib.DocumentType.DocumentTypeStockPreparation
                Case 25 : Return Objets100cLib.DocumentType.DocumentTypeStockOrdreFabrication
                Case 26 : Return Objets100cLib.DocumentType.DocumentTypeStockFabrication
                Case 27 : Return Objets100cLib.DocumentType.DocumentTypeStockArchive

                ' Internal documents occupy 40–45 in this direction.
                Case 40 : Return Objets100cLib.DocumentType.DocumentTypeInterne1
                Case 41 : Return Objets100cLib.DocumentType.DocumentTypeInterne2
                Case 42 : Return Objets100cLib.DocumentType.DocumentTypeInterne3
                Case 43 : Return Objets100cLib.DocumentType.DocumentTypeInterne4
                Case 44 : Return Objets100cLib.DocumentType.DocumentTypeInterne5
                Case 45 : Return Objets100cLib.DocumentType.DocumentTypeInterne6
                ' Any other value throws a plain Exception whose message is the
                ' InvalidDocumentType resource formatted with the index. This covers negative
                ' numbers and the gaps between groups.
                Case Else : Throw New Exception(String.Format(My.Resources.Strings.InvalidDocumentType, indexDocument.ToString))
            End Select
        End Function

        ''' <summary>
        ''' Maps a document type to the integer index used across this class. The tens digit
        ''' separates the domain (0 sales, 1 purchases, 2 stock, 4 internal), which lets
        ''' DocumentStatutOMToIntitule test "&lt; 10" and "&lt; 20" to pick its parameter table.
        ''' Renumbering here changes that table choice.
        ''' </summary>
        Public Shared Function DocumentTypeOMToIndex(ByVal OM_typeDocument As Objets100cLib.DocumentType) As Integer
            Select Case OM_typeDocument
                Case Objets100cLib.DocumentType.DocumentTypeVenteDevis
                    Return 0
                Case Objets100cLib.DocumentType.DocumentTypeVenteCommande
                    Return 1
                Case Objets100cLib.DocumentType.DocumentTypeVentePrepaLivraison
                    Return 2
                Case Objets100cLib.DocumentType.DocumentTypeVenteLivraison
                    Return 3
                Case Objets100cLib.DocumentType.DocumentTypeVenteReprise
                    Return 4
                Case Objets100cLib.DocumentType.DocumentTypeVenteAvoir
                    Return 5
                Case Objets100cLib.DocumentType.DocumentTypeVenteFacture
                    Return 6
                Case Objets100cLib.DocumentType.DocumentTypeVenteFactureCpta
                    Return 7
                Case Objets100cLib.DocumentType.DocumentTypeVenteArchive
                    Return 8

                Case Objets100cLib.DocumentType.DocumentTypeAchatCommande
                    Return 11
                Case Objets100cLib.DocumentType.DocumentTypeAchatCommandeConf
                    Return 12
                Case Objets100cLib.DocumentType.DocumentTypeAchatLivraison
                    Return 13
                Case Objets100cLib.DocumentType.DocumentTypeAchatReprise
                    Return 14
                Case Objets100cLib.DocumentType.DocumentTypeAchatAvoir
                    Return 15
                Case Objets100cLib.DocumentType.DocumentTypeAchatFacture
                    Return 16
                Case Objets100cLib.DocumentType.DocumentTypeAchatFactureCpta
                    Return 17
                Case Objets100cLib.DocumentType.DocumentTypeAchatArchive
                    Return 18

                Case Objets100cLib.DocumentType.DocumentTypeStockMouvIn
                    Return 20
                Case Objets100cLib.DocumentType.DocumentTypeStockMouvOut
                    Return 21
                Case Objets100cLib.DocumentType.DocumentTypeStockDeprec
                    Return 22
                Case Objets100cLib.DocumentType.DocumentTypeStockVirement
                    Return 23
                Case Objets100cLib.DocumentType.DocumentTypeStockPreparation
                    Return 24
                Case Objets100cLib.DocumentType.DocumentTypeStockOrdreFabrication
                    Return 25
                Case Objets100cLib.DocumentType.DocumentTypeStockFabrication
                    Return 26
                Case Objets100cLib.DocumentType.DocumentTypeStockArchive
                    Return 27

                Case Objets100cLib.DocumentType.DocumentTypeInterne1
                    Return 40
                Case Objets100cLib.DocumentType.DocumentTypeInterne2
                    Return 41
                Case Objets100cLib.DocumentType.DocumentTypeInterne3
                    Return 42
                Case Objets100cLib.DocumentType.DocumentTypeInterne4
                    Return 43
                Case Objets100cLib.DocumentType.DocumentTypeInterne5
                    Return 44
                Case Objets100cLib.DocumentType.DocumentTypeInterne6
                    Return 45
                ' The internal archive gets 46, the last index in the internal group.
                Case Objets100cLib.DocumentType.DocumentTypeInterneArchive
                    Return 46
                ' Enum values not listed throw here, and DocumentStatutOMToIntitule lets that
                ' exception propagate to its own caller.
                Case Else : Throw New Exception(String.Format(My.Resources.Strings.InvalidDocumentType, OM_typeDocument.ToString))
            End Select
        End Function

        ''' <summary>
        ''' Returns the display label for a document type. The provenance argument only affects the
        ''' two sales invoice types and is ignored for every other type.
        ''' </summary>
        Public Shared Function DocumentTypeOMToIntitule(ByVal OM_typeDocument As Objets100cLib.DocumentType, ByVal OM_DocumentProvenanceType As Objets100cLib.DocumentProvenanceType) As String
            Select Case OM_typeDocument
                Case Objets100cLib.DocumentType.DocumentTypeVenteDevis
                    Return My.Resources.Strings.DocumentTypeVenteDevis
                Case Objets100cLib.DocumentType.DocumentTypeVenteCommande
                    Return My.Resources.Strings.DocumentTypeVenteCommande
                Case Objets100cLib.DocumentType.DocumentTypeVentePrepaLivraison
                    Return My.Resources.Strings.DocumentTypeVentePrepaLivraison
                Case Objets100cLib.DocumentType.DocumentTypeVenteLivraison
                    Return My.Resources.Strings.DocumentTypeVenteLivraison
                Case Objets100cLib.DocumentType.DocumentTypeVenteReprise
                    Return My.Resources.Strings.DocumentTypeVenteReprise
                Case Objets100cLib.DocumentType.DocumentTypeVenteAvoir
                    Return My.Resources.Strings.DocumentTypeVenteAvoir
                ' Both sales invoice types share one branch because provenance is checked first.
                ' An invoice that comes from a return or from a credit note gets that label
                ' whatever its accounting state.
                Case Objets100cLib.DocumentType.DocumentTypeVenteFacture, Objets100cLib.DocumentType.DocumentTypeVenteFactureCpta
                    Select Case OM_DocumentProvenanceType
                        Case Objets100cLib.DocumentProvenanceType.DocProvenanceRetour
                            Return My.Resources.Strings.DocumentTypeVenteFactureRetour
                        Case Objets100cLib.DocumentProvenanceType.DocProvenanceAvoir
                            Return My.Resources.Strings.DocumentTypeVenteFactureAvoir
                        Case Else
                            ' With any other provenance the label follows the type. For example,
                            ' DocumentTypeVenteFactureCpta with DocProvenanceRetour gives the
                            ' DocumentTypeVenteFactureRetour label, but with another provenance it
                            ' gives DocumentTypeVenteFactureCpta.
                            If OM_typeDocument = Objets100cLib.DocumentType.DocumentTypeVenteFacture Then
                                Return My.Resources.Strings.DocumentTypeVenteFacture
                            Else
                                Return My.Resources.Strings.DocumentTypeVenteFactureCpta
                            End If
                    End Select
                Case Objets100cLib.DocumentType.DocumentTypeVenteArchive
                    Return My.Resources.Strings.DocumentTypeVenteArchive

                Case Objets100cLib.DocumentType.DocumentTypeAchatCommande
                    Return My.Resources.Strings.DocumentTypeAchatCommande
                Case Objets100cLib.DocumentType.DocumentTypeAchatCommandeConf
                    Return My.Resources.Strings.DocumentTypeAchatCommandeConf
                Case Objets100cLib.DocumentType.DocumentTypeAchatLivraison
                    Return My.Resources.Strings.DocumentTypeAchatLivraison
                Case Objets100cLib.DocumentType.DocumentTypeAchatReprise
                    Return My.Resources.Strings.DocumentTypeAchatReprise
                Case Objets100cLib.DocumentType.DocumentTypeAchatAvoir
                    Return My.Resources.Strings.DocumentTypeAchatAvoir
                Case Objets100cLib.DocumentType.DocumentTypeAchatFacture
                    Return My.Resources.Strings.DocumentTypeAchatFacture
                Case Objets100cLib.DocumentType.DocumentTypeAchatFactureCpta
                    Return My.Resources.Strings.DocumentTypeAchatFactureCpta
                Case Objets100cLib.DocumentType.DocumentTypeAchatArchive
                    Return My.Resources.Strings.DocumentTypeAchatArchive

                Case Objets100cLib.DocumentType.DocumentTypeStockMouvIn
                    Return My.Resources.Strings.DocumentTypeStockMouvIn
                Case Objets100cLib.DocumentType.DocumentTypeStockMouvOut
                    Return My.Resources.Strings.DocumentTypeStockMouvOut
                Case Objets100cLib.DocumentType.DocumentTypeStockDeprec
                    Return My.Resources.Strings.DocumentTypeStockDeprec
                Case Objets100cLib.DocumentType.DocumentTypeStockVirement
                    Return My.Resources.Strings.DocumentTypeStockVirement
                Case Objets100cLib.DocumentType.DocumentTypeStockPreparation
                    Return My.Resources.Strings.DocumentTypeStockPreparation
                Case Objets100cLib.DocumentType.DocumentTypeStockOrdreFabrication
                    Return My.Resources.Strings.DocumentTypeStockOrdreFabrication
                Case Objets100cLib.DocumentType.DocumentTypeStockFabrication
                    Return My.Resources.Strings.DocumentTypeStockFabrication
                Case Objets100cLib.DocumentType.DocumentTypeStockArchive
                    Return My.Resources.Strings.DocumentTypeStockArchive

                Case Objets100cLib.DocumentType.DocumentTypeInterne1
                    Return My.Resources.Strings.DocumentTypeInterne1
                Case Objets100cLib.DocumentType.DocumentTypeInterne2
                    Return My.Resources.Strings.DocumentTypeInterne2
                Case Objets100cLib.DocumentType.DocumentTypeInterne3
                    Return My.Resources.Strings.DocumentTypeInterne3
                Case Objets100cLib.DocumentType.DocumentTypeInterne4
                    Return My.Resources.Strings.DocumentTypeInterne4
                Case Objets100cLib.DocumentType.DocumentTypeInterne5
                    Return My.Resources.Strings.DocumentTypeInterne5
                Case Objets100cLib.DocumentType.DocumentTypeInterne6
                    Return My.Resources.Strings.DocumentTypeInterne6
                Case Objets100cLib.DocumentType.DocumentTypeInterneArchive
                    Return My.Resources.Strings.DocumentTypeInterneArchive
                ' Unknown types throw with the same InvalidDocumentType message as the index
                ' conversions.
                Case Else : Throw New Exception(String.Format(My.Resources.Strings.InvalidDocumentType, OM_typeDocument.ToString))
            End Select
        End Function

        ''' <summary>
        ''' Returns the label for a document domain. Exactly five domains are recognised; anything
        ''' else throws with the InvalidDocumentDomaine message.
        ''' </summary>
        Public Shared Function DocumentDomaineOMToIntitule(ByVal OM_domaineDocument As Objets100cLib.DomaineType) As String
            Select Case OM_domaineDocument
                Case Objets100cLib.DomaineType.DomaineTypeVente : Return My.Resources.Strings.DomaineTypeVente
                Case Objets100cLib.DomaineType.DomaineTypeAchat : Return My.Resources.Strings.DomaineTypeAchat
                Case Objets100cLib.DomaineType.DomaineTypeStock : Return My.Resources.Strings.DomaineTypeStock
                Case Objets100cLib.DomaineType.DomaineTypeInterne : Return My.Resources.Strings.DomaineTypeInterne
                Case Objets100cLib.DomaineType.DomaineTypeTicket : Return My.Resources.Strings.DomaineTypeTicket
                Case Else : Throw New Exception(String.Format(My.Resources.Strings.InvalidDocumentDomaine, OM_domaineDocument.ToString))
            End Select
        End Function

        ''' <summary>
        ''' Returns the label for a document status, which can depend on the document type. When
        ''' ModuleMain.SageSQL is set, it first reads the matching D_Libelle column of P_ORGAVEN or
        ''' P_ORGAACH for that type. It falls back to the resource labels below only when that
        ''' lookup is skipped or returns an empty string. Example: DocumentTypeVenteFacture with
        ''' DocumentStatutTypeSaisie reads D_LibelleSaisie from P_ORGAVEN where cbindice = 7.
        ''' </summary>
        Public Shared Function DocumentStatutOMToIntitule(ByVal OM_typeDocument As Objets100cLib.DocumentType, ByVal OM_statutDocument As Objets100cLib.DocumentStatutType) As String
            ' Stays empty unless the query runs and returns something; an empty value sends
            ' control to the resource fallback.
            Dim sqlResultString As String = ""
            Dim sqlString As String = ""
            ' Stays empty for stock and internal documents. An empty table name is the signal that
            ' no query is run.
            Dim sqlTable As String = ""
            Dim sqlField As String = ""
            ' Row key inside the parameter table; it stays 0 when a type is not matched below.
            Dim sqlIndiceTypeField As Integer = 0

            ' Without a database object the whole query step is skipped and only resource labels
            ' are used.
            If ModuleMain.SageSQL IsNot Nothing Then
                ' Every status other than Saisie and Confirme reads D_LibelleValide. So in the
                ' query path, a status the fallback below would reject can still get a label.
                Select Case OM_statutDocument
                    Case Objets100cLib.DocumentStatutType.DocumentStatutTypeSaisie : sqlField = "D_LibelleSaisie"
                    Case Objets100cLib.DocumentStatutType.DocumentStatutTypeConfirme : sqlField = "D_LibelleConfirme"
                    Case Else : sqlField = "D_LibelleValide"
                End Select
                ' Relies on the index ranges of DocumentTypeOMToIndex: below 10 is sales and 10–19
                ' is purchases. Calling it here also means a type it cannot map throws before any
                ' query is built.
                If DocumentTypeOMToIndex(OM_typeDocument) < 10 Then
                    sqlTable = "P_ORGAVEN"
                    Select Case OM_typeDocument
                        ' The sales row number is the index plus one, so index 0 (Devis) reads row
                        ' 1 and index 8 (Archive) reads row 9.
                        Case Objets100cLib.DocumentType.DocumentTypeVenteDevis : sqlIndiceTypeField = 1
                        Case Objets100cLib.DocumentType.DocumentTypeVenteCommande : sqlIndiceTypeField = 2
                        Case Objets100cLib.DocumentType.DocumentTypeVentePrepaLivraison : sqlIndiceTypeField = 3
                        Case Objets100cLib.DocumentType.DocumentTypeVenteLivraison : sqlIndiceTypeField = 4
                        Case Objets100cLib.DocumentType.DocumentTypeVenteReprise : sqlIndiceTypeField = 5
                        Case Objets100cLib.DocumentType.DocumentTypeVenteAvoir : sqlIndiceTypeField = 6
                        Case Objets100cLib.DocumentType.DocumentTypeVenteFacture : sqlIndiceTypeField = 7
                        Case Objets100cLib.DocumentType.DocumentTypeVenteFactureCpta : sqlIndiceTypeField = 8
                        Case Objets100cLib.DocumentType.DocumentTypeVenteArchive : sqlIndiceTypeField = 9
                    End Select
                ElseIf DocumentTypeOMToIndex(OM_typeDocument) < 20 Then
                    ' The purchase row number is the index minus ten; for example,
                    ' DocumentTypeAchatFacture (16) reads row 6.
                    sqlTable = "P_ORGAACH"
                    Select Case OM_typeDocument
                        Case Objets100cLib.DocumentType.DocumentTypeAchatCommande : sqlIndiceTypeField = 1
                        Case Objets100cLib.DocumentType.DocumentTypeAchatCommandeConf : sqlIndiceTypeField = 2
                        Case Objets100cLib.DocumentType.DocumentTypeAchatLivraison : sqlIndiceTypeField = 3
                        Case Objets100cLib.DocumentType.DocumentTypeAchatReprise : sqlIndiceTypeField = 4
                        Case Objets100cLib.DocumentType.DocumentTypeAchatAvoir : sqlIndiceTypeField = 5
                        Case Objets100cLib.DocumentType.DocumentTypeAchatFacture : sqlIndiceTypeField = 6
                        Case Objets100cLib.DocumentType.DocumentTypeAchatFactureCpta : sqlIndiceTypeField = 7
                        Case Objets100cLib.DocumentType.DocumentTypeAchatArchive : sqlIndiceTypeField = 8
                    End Select
                End If


                ' The statement is built for every type but only executed when a table was chosen.
                ' GetSchema's result is placed directly before the table name, with nothing added
                ' between them. Example: field D_LibelleConfirme, table P_ORGAACH and row 1 give
                ' "SELECT D_LibelleConfirme FROM " + schema + "P_ORGAACH WHERE cbindice = 1".
                sqlString = String.Format("SELECT {0} FROM {1}{2} WHERE cbindice = {3}", sqlField, ModuleMain.SageSQL.GetSchema, sqlTable, sqlIndiceTypeField)
                If sqlTable <> "" Then sqlResultString = ModuleMain.SageSQL.GetValue(sqlString, "", False)

                ' An empty result counts as no label and falls through to the resources.
                If sqlResultString <> "" Then
                    Return sqlResultString
                End If
            End If

            ' In the resource fallback, Saisie and Confirme have fixed labels, while
            ' DocumentStatutTypeAPrepare is worded by document type.
            Select Case OM_statutDocument
                Case Objets100cLib.DocumentStatutType.DocumentStatutTypeSaisie : Return My.Resources.Strings.DocumentStatutTypeSaisie
                Case Objets100cLib.DocumentStatutType.DocumentStatutTypeConfirme : Return My.Resources.Strings.DocumentStatutTypeConfirme
                ' Here the label depends on the sales type. For example, a sales delivery note
                ' gives DocumentStatutTypeAFacturer and a sales invoice gives
                ' DocumentStatutTypeAComptabiliser.
                Case Objets100cLib.DocumentStatutType.DocumentStatutTypeAPrepare
                    Select Case OM_typeDocument
                        Case Objets100cLib.DocumentType.DocumentTypeVenteDevis : Return My.Resources.Strings.DocumentStatutTypeAccepte
                        Case Objets100cLib.DocumentType.DocumentTypeVenteCommande : Return My.Resources.Strings.DocumentStatutTypeAPreparer
                        Case Objets100cLib.DocumentType.DocumentTypeVentePrepaLivraison : Return My.Resources.Strings.DocumentStatutTypeALivrer
                        Case Objets100cLib.DocumentType.DocumentTypeVenteLivraison : Return My.Resources.Strings.DocumentStatutTypeAFacturer
                        Case Objets100cLib.DocumentType.DocumentTypeVenteReprise : Return My.Resources.Strings.DocumentStatutTypeAFacturer
                        Case Objets100cLib.DocumentType.DocumentTypeVenteAvoir : Return My.Resources.Strings.DocumentStatutTypeAFacturer
                        Case Objets100cLib.DocumentType.DocumentTypeVenteFacture : Return My.Resources.Strings.DocumentStatutTypeAComptabiliser
                        Case Objets100cLib.DocumentType.DocumentTypeVenteFactureCpta : Return My.Resources.Strings.DocumentStatutTypeComptabilise
                    End Select
                    ' Every type not matched above gets the DocumentStatutTypeAPreparer label,
                    ' including all purchase, stock and internal types and the sales archive.
                    Return My.Resources.Strings.DocumentStatutTypeAPreparer
                ' Any other status throws with InvalidDocumentStatut, but only when the database
                ' lookup has not already returned a label.
                Case Else : Throw New Exception(String.Format(My.Resources.Strings.InvalidDocumentStatut, OM_statutDocument.ToString))
            End Select
        End Function
    End Class
End Namespace
