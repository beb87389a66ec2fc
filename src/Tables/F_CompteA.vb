' Wraps an analytic section from Objets100cLib as read-only, display-named properties, sharing one
' wrapper per section number and analysis title through a process-wide cache that Read fills. Enum
' fields such as type, domain, status and billing mode become French labels. Dates up to year 1900
' become the default Date, and a missing object gives "", False, 0 or 1. Two child views are built
' lazily on first access and kept for the wrapper's life: the collaborator, obtained through
' F_Collaborateur.Read and so shared with that class's cache, and the free-information set.
' ClearCache here leaves F_Collaborateur's cache untouched.
Imports System.ComponentModel
Namespace Tables
    ''' <summary>
    ''' Objet métier Section analytique
    ''' </summary>
    <TypeConverter(GetType(SerializableExpandableObjectConverter))>
    Public Class F_CompteA
        ''' <summary>
        ''' Shared across the process and keyed as Read builds it. Entries stay until ClearCache,
        ''' together with the objects and child wrappers they hold.
        ''' </summary>
        Private Shared _Cache As New Dictionary(Of String, F_CompteA)
        Private _IBOCompteA3 As Objets100cLib.IBOCompteA3
        ''' <summary>
        ''' Filled on the first read of Collaborateur. If F_Collaborateur.Read returns Nothing, this
        ''' stays Nothing and the lookup is repeated on the next read.
        ''' </summary>
        Private _F_Collaborateur As F_Collaborateur
        ''' <summary>
        ''' Built on the first read of InformationsLibres and reused afterwards. Every caller that
        ''' gets this cached wrapper therefore sees the same InfoLibres instance.
        ''' </summary>
        Private _InfoLibres As OMObjects.InfoLibres

        ''' <summary>
        ''' Efface le cache
        ''' </summary>
        Public Shared Sub ClearCache()
            ' Only this class's dictionary is emptied. F_Collaborateur entries remain, and
            ' wrappers already handed out keep the children they built lazily.
            _Cache.Clear()
        End Sub

        ''' <summary>
        ''' Retourne l'objet en cache correspondant à l'objet métier Sage
        ''' </summary>
        ''' <param name="IBOCompteA">Objet métier Sage</param>
        Public Shared Function Read(ByVal IBOCompteA As Objets100cLib.IBOCompteA3) As F_CompteA
            ' Nothing gives Nothing before the key is built, so Analytique is dereferenced only
            ' for a real object.
            If IBOCompteA Is Nothing Then
                Return Nothing
            End If

            ' Analytique must not be Nothing, since it is dereferenced here without a check. The
            ' two strings are joined by a tab: CA_Num "921" and title "Axe" give "921<tab>Axe".
            Dim Key As String = IBOCompteA.CA_Num & vbTab & IBOCompteA.Analytique.A_Intitule
            ' If the key already exists, the passed object is ignored and the wrapper around the
            ' first object with that key is returned. Sections that differ only in fields outside
            ' the key therefore share one wrapper.
            If Not _Cache.ContainsKey(Key) Then
                _Cache.Add(Key, New F_CompteA(IBOCompteA))
            End If

            Return _Cache(Key)
        End Function

        ''' <summary>
        ''' Constructeur privé (non autorisé en lecture seule)
        ''' </summary>
        ''' <param name="IBOCompteA3">Objet métier Sage</param>
        Private Sub New(ByVal IBOCompteA3 As Objets100cLib.IBOCompteA3)
            _IBOCompteA3 = IBOCompteA3
        End Sub

        ''' <summary>
        ''' Champ : Numéro compte analytique
        ''' </summary>
        <DisplayName("Numéro section analytique")>
        Public ReadOnly Property CA_Num() As String
            Get
                If Not _IBOCompteA3 Is Nothing Then
                    Return _IBOCompteA3.CA_Num
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : Intitulé compte analytique
        ''' </summary>
        <DisplayName("Intitulé du compte")>
        Public ReadOnly Property CA_Intitule() As String
            Get
                If Not _IBOCompteA3 Is Nothing Then
                    Return _IBOCompteA3.CA_Intitule
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : Type compte analytique
        ''' </summary>
        <DisplayName("Type")>
        Public ReadOnly Property Type() As String
            Get
                If Not _IBOCompteA3 Is Nothing Then
                    ' Only the detail and total types have labels. Any other CA_Type value gives
                    ' "", as does a missing object.
                    Select Case _IBOCompteA3.CA_Type
                        Case Objets100cLib.CompteAType.CompteATypeDetail
                            Return "Détail"
                        Case Objets100cLib.CompteAType.CompteATypeTotal
                            Return "Total"
                        Case Else
                            Return ""
                    End Select
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : Classement du compte analytique
        ''' </summary>
        <DisplayName("Classement")>
        Public ReadOnly Property CA_Classement() As String
            Get
                If Not _IBOCompteA3 Is Nothing Then
                    Return _IBOCompteA3.CA_Classement
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : Raccourci code
        ''' </summary>
        <DisplayName("Raccourci")>
        Public ReadOnly Property CA_Raccourci() As String
            Get
                If Not _IBOCompteA3 Is Nothing Then
                    Return _IBOCompteA3.CA_Raccourci
                Else
                    Return ""
                End If
            End Get
        End Property


        ''' <summary>
        ''' Champ : Report strict
        ''' </summary>
        <DisplayName("Report")>
        Public ReadOnly Property Report() As Boolean
            Get
                If Not _IBOCompteA3 Is Nothing Then
                    Return _IBOCompteA3.CA_Report
                Else
                    Return False
                End If
            End Get
        End Property


        ''' <summary>
        ''' Champ : Analyse
        ''' </summary>
        <DisplayName("Analyse")>
        Public ReadOnly Property A_Intitule() As String
            Get
                If Not _IBOCompteA3 Is Nothing Then
                    ' This getter checks Analytique and returns "" when it is absent, unlike Read,
                    ' which dereferences it directly. The same title is the second half of the
                    ' cache key.
                    If Not _IBOCompteA3.Analytique Is Nothing Then
                        Return _IBOCompteA3.Analytique.A_Intitule
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : Saut de ligne
        ''' </summary>
        <DisplayName("Saut de ligne")>
        Public ReadOnly Property CA_SautLigne() As Int16
            Get
                If Not _IBOCompteA3 Is Nothing Then
                    Return _IBOCompteA3.CA_SautLigne
                Else
                    ' Without an object the default is 1, not 0 like the other numeric getters.
                    ' With an object, the library value passes through unchanged.
                    Return 1
                End If
            End Get
        End Property


        ''' <summary>
        ''' Champ : Mise en Sommeil
        ''' </summary>
        <DisplayName("Mise en Sommeil")>
        Public ReadOnly Property CA_Sommeil() As Boolean
            Get
                If Not _IBOCompteA3 Is Nothing Then
                    Return _IBOCompteA3.CA_Sommeil
                Else
                    Return False
                End If
            End Get
        End Property
        ''' <summary>
        ''' Champ : Date de création
        ''' </summary>
        <DisplayName("Date de création")>
        Public ReadOnly Property CA_DateCreate() As Date
            Get
                ' Year 1900 or earlier and a missing object both give New Date. The four affaire
                ' dates below follow the same rule, so callers compare against a single empty
                ' value.
                If Not _IBOCompteA3 Is Nothing AndAlso _IBOCompteA3.CA_DateCreate.Year > 1900 Then
                    Return _IBOCompteA3.CA_DateCreate
                Else
                    Return New Date
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : Domaine
        ''' </summary>
        <DisplayName("Domaine")>
        Public ReadOnly Property Domaine() As String
            Get
                If Not _IBOCompteA3 Is Nothing Then
                    ' The combined sales-and-purchase domain is shown as "Les deux". Unlisted
                    ' values give "".
                    Select Case _IBOCompteA3.CA_Domaine
                        Case Objets100cLib.CompteADomaineType.CompteADomaineTypeAchat
                            Return "Achat"
                        Case Objets100cLib.CompteADomaineType.CompteADomaineTypeVente
                            Return "Vente"
                        Case Objets100cLib.CompteADomaineType.CompteADomaineTypeVenteAchat
                            Return "Les deux"
                        Case Else
                            Return ""

                    End Select
                Else
                    Return ""
                End If
            End Get
        End Property
        ''' <summary>
        ''' Champ : CA Achat
        ''' </summary>
        <DisplayName("CA Achat")>
        Public ReadOnly Property CA_Achat() As Double
            Get
                ' CA_Achat and CA_Vente return 0 without an object, so zero alone does not
                ' distinguish a missing object from a zero amount.
                If Not _IBOCompteA3 Is Nothing Then
                    Return _IBOCompteA3.CA_Achat
                Else
                    Return 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : CA Vente
        ''' </summary>
        <DisplayName("CA Vente")>
        Public ReadOnly Property CA_Vente() As Double
            Get
                If Not _IBOCompteA3 Is Nothing Then
                    Return _IBOCompteA3.CA_Vente
                Else
                    Return 0
                End If
            End Get
        End Property


        ''' <summary>
        ''' Champ : Collaborateur
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Collaborateur")>
        Public ReadOnly Property Collaborateur() As F_Collaborateur
            Get
                If Not _IBOCompteA3 Is Nothing Then
                    ' The lookup goes through F_Collaborateur.Read, so a collaborator referenced
                    ' by several sections is a single wrapper keyed on names and matricule. A
                    ' Nothing collaborator leaves the field unset.
                    If _F_Collaborateur Is Nothing Then
                        _F_Collaborateur = F_Collaborateur.Read(_IBOCompteA3.Collaborateur)
                    End If
                    Return _F_Collaborateur
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : Statut chantier du compte analytique
        ''' </summary>
        <DisplayName("Statut")>
        Public ReadOnly Property CA_Statut() As String
            Get
                If Not _IBOCompteA3 Is Nothing Then
                    ' Six statuses have labels, and any other value gives "". The labels are
                    ' display text only, returned as built here.
                    Select Case _IBOCompteA3.CA_Statut
                        Case Objets100cLib.CompteAStatutType.CompteAStatutProposition
                            Return "Proposition"
                        Case Objets100cLib.CompteAStatutType.CompteAStatutAccepte
                            Return "Acepté"
                        Case Objets100cLib.CompteAStatutType.CompteAStatutPerdu
                            Return "Perdu"
                        Case Objets100cLib.CompteAStatutType.CompteAStatutEnCours
                            Return "En cours"
                        Case Objets100cLib.CompteAStatutType.CompteAStatutAttente
                            Return "En attente"
                        Case Objets100cLib.CompteAStatutType.CompteAStatutTermine
                            Return "Terminé"
                        Case Else
                            Return ""
                    End Select
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : Date de création d'affaire
        ''' </summary>
        <DisplayName("Date de création affaire")>
        Public ReadOnly Property CA_DateCreationAffaire() As Date
            Get
                If Not _IBOCompteA3 Is Nothing AndAlso _IBOCompteA3.CA_DateCreationAffaire.Year > 1900 Then
                    Return _IBOCompteA3.CA_DateCreationAffaire
                Else
                    Return New Date
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : Date d'acceptation du devis
        ''' </summary>
        <DisplayName("Date d'acceptation affaire")>
        Public ReadOnly Property CA_DateAcceptAffaire() As Date
            Get
                If Not _IBOCompteA3 Is Nothing AndAlso _IBOCompteA3.CA_DateAcceptAffaire.Year > 1900 Then
                    Return _IBOCompteA3.CA_DateAcceptAffaire
                Else
                    Return New Date
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : Date de début d'affaire
        ''' </summary>
        <DisplayName("Date de début affaire")>
        Public ReadOnly Property CA_DateDebutAffaire() As Date
            Get
                If Not _IBOCompteA3 Is Nothing AndAlso _IBOCompteA3.CA_DateDebutAffaire.Year > 1900 Then
                    Return _IBOCompteA3.CA_DateDebutAffaire
                Else
                    Return New Date
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : Date de fin d'affaire
        ''' </summary>
        <DisplayName("Date de fin affaire")>
        Public ReadOnly Property CA_DateFinAffaire() As Date
            Get
                If Not _IBOCompteA3 Is Nothing AndAlso _IBOCompteA3.CA_DateFinAffaire.Year > 1900 Then
                    Return _IBOCompteA3.CA_DateFinAffaire
                Else
                    Return New Date
                End If
            End Get
        End Property
        ''' <summary>
        ''' Champ : Mode de facturation
        ''' </summary>
        <DisplayName("Mode de facturation")>
        Public ReadOnly Property CA_ModeFacturation() As String
            Get
                If Not _IBOCompteA3 Is Nothing Then
                    ' Only the flat-rate and progress billing modes are labelled. Any other value
                    ' gives "".
                    Select Case _IBOCompteA3.CA_ModeFacturation
                        Case Objets100cLib.CompteAModeFacturationType.CompteAModeFacturationForfaitaire
                            Return "Forfaitaire"
                        Case Objets100cLib.CompteAModeFacturationType.CompteAModeFacturationAvancement
                            Return "Avancement"
                        Case Else
                            Return ""
                    End Select
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champs : Informations libres
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <DisplayName("Informations libres")>
        Public ReadOnly Property InformationsLibres() As OMObjects.InfoLibres
            Get
                If Not _IBOCompteA3 Is Nothing Then
                    ' The wrapper is created from InfoLibre at first access and stored, so later
                    ' reads skip construction and return the same object.
                    If _InfoLibres Is Nothing Then
                        _InfoLibres = New OMObjects.InfoLibres(_IBOCompteA3.InfoLibre)
                    End If

                    Return _InfoLibres
                Else
                    ' A missing section object gives Nothing rather than an empty InfoLibres,
                    ' matching the Collaborateur getter.
                    Return Nothing
                End If
            End Get
        End Property

    End Class ' F_CompteA
End Namespace
